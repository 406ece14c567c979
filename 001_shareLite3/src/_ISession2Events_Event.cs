using OLECOMIFACES = System.Runtime.InteropServices.ComTypes;
using OLECOMSERVICES = System.Runtime.InteropServices;

namespace shareLite3{
[OLECOMSERVICES.ComEventInterface(typeof(_ISession2Events), typeof(_ISession2Events_EventProvider))]
[OLECOMSERVICES.ComVisible(false)]
public interface _ISession2Events_Event
{
}
}
