using System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Managed view of _IFolderEvents; a folder raises ResendComplete when a resend finishes.
/// </summary>
[ComEventInterface(typeof(_IFolderEvents), typeof(_IFolderEvents_EventProvider))]
[ComVisible(false)]
public interface _IFolderEvents_Event
{
   event _IFolderEvents_ResendCompleteEventHandler ResendComplete;
}
}
