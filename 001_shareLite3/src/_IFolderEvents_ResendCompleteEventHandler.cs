/*
 * Declares the parameterless handler type for a folder's ResendComplete event.
 */
using System.Runtime.InteropServices;

namespace shareLite3{
[ComVisible(false)]
public delegate void _IFolderEvents_ResendCompleteEventHandler();
}
