using System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Source interface of the message store collection; it declares no callbacks.
/// </summary>
[ComImport]
[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
[Guid("61753FCF-E6A7-4E87-8148-283FF4D4A304")]
[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
public interface _IMsgStoresEvents
{
}
}
