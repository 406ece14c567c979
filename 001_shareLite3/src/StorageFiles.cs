using System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Coclass interface of the storage file collection.
/// </summary>
[ComImport]
[Guid("0DE3FE35-D771-4C28-9196-EC868F1FA511")]
public interface StorageFiles : IStorageFiles
{
}
}
