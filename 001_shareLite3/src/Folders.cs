using System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Coclass interface of the shared folder collection.
/// </summary>
[ComImport]
[Guid("05DD14CA-FEC9-4E06-9302-E753C4D1E871")]
[CoClass(typeof(FoldersClass))]
public interface Folders : IFolders
{
}
}
