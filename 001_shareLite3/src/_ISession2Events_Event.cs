/*
 * Gives the session's callback-free source interface an empty managed event view.
 */
using System.Runtime.InteropServices;

namespace shareLite3{
[ComEventInterface(typeof(_ISession2Events), typeof(_ISession2Events_EventProvider))]
[ComVisible(false)]
public interface _ISession2Events_Event
{
}
}
