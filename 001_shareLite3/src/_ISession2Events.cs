using System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Source interface of the session; it declares no callbacks.
/// </summary>
[ComImport]
[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
[Guid("E57FD71F-C6C3-45C3-99B1-43214D0EA31C")]
[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
public interface _ISession2Events
{
}
}
