using OLECOMIFACES = System.Runtime.InteropServices.ComTypes;
using OLECOMSERVICES = System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Managed view of _IFolderEvents; a folder raises ResendComplete when a resend finishes.
/// </summary>
[OLECOMSERVICES.ComEventInterface(typeof(_IFolderEvents), typeof(_IFolderEvents_EventProvider))]
[OLECOMSERVICES.ComVisible(false)]
public interface _IFolderEvents_Event
{
   event _IFolderEvents_ResendCompleteEventHandler ResendComplete;
}
}
