using System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Coclass interface of a shared folder: IFolder plus the ResendComplete event.
/// </summary>
[ComImport]
[Guid("E0913204-6BEE-44F0-81F7-87FDE32F9767")]
[CoClass(typeof(FolderClass))]
public interface Folder : IFolder, _IFolderEvents_Event
{
}
}
