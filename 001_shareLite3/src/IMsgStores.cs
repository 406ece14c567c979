/*
 * Declares a dual COM interface with one Add method. Add accepts a message store as an untyped
 * IUnknown, so any COM object can be passed without a managed interface type.
 */
using System.Runtime.InteropServices;

namespace shareLite3{
[ComImport]
[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[InterfaceType(ComInterfaceType.InterfaceIsDual)]
[Guid("B5945868-0D13-4FFA-95DF-D38A6889FF22")]
public interface IMsgStores
{
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(1)]
   void Add([MarshalAs(UnmanagedType.IUnknown),In()] object pMsgStore);
}
}
