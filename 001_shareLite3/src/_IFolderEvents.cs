using System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Source interface of a folder; its IID is the one _IFolderEvents_EventProvider looks up.
/// </summary>
[ComImport]
[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
[Guid("1992FBD9-AC6A-426C-AC58-93A7A7FE2B2F")]
[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
public interface _IFolderEvents
{
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(1)]
   void ResendComplete();
}
}
