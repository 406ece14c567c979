using OLECOMIFACES = System.Runtime.InteropServices.ComTypes;
using OLECOMSERVICES = System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Coclass interface of a shared folder: IFolder plus the ResendComplete event.
/// </summary>
[OLECOMSERVICES.ComImport]
[OLECOMSERVICES.Guid("E0913204-6BEE-44F0-81F7-87FDE32F9767")]
[OLECOMSERVICES.CoClass(typeof(FolderClass))]
public interface Folder : IFolder, _IFolderEvents_Event
{
}
}
