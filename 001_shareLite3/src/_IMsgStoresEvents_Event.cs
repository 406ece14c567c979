/*
 * Gives the callback-free message store source an empty managed event view.
 */
using System.Runtime.InteropServices;

namespace shareLite3{
[ComEventInterface(typeof(_IMsgStoresEvents), typeof(_IMsgStoresEvents_EventProvider))]
[ComVisible(false)]
public interface _IMsgStoresEvents_Event
{
}
}
