using System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Coclass interface of a storage file.
/// </summary>
[ComImport]
[Guid("DBDCAB5D-8868-4F6A-8F26-94FAE21B74F3")]
public interface StorageFile : IStorageFile
{
}
}
