using OLECOMIFACES = System.Runtime.InteropServices.ComTypes;
using OLECOMSERVICES = System.Runtime.InteropServices;

namespace shareLite3{
[OLECOMSERVICES.ComEventInterface(typeof(_IMsgStoresEvents), typeof(_IMsgStoresEvents_EventProvider))]
[OLECOMSERVICES.ComVisible(false)]
public interface _IMsgStoresEvents_Event
{
}
}
