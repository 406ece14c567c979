using System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Coclass interface of an item the component reports or looks up.
/// </summary>
[ComImport]
[Guid("218C6102-441C-4262-937D-6658D2EDBF85")]
public interface Item : IItem
{
}
}
