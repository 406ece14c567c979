using System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Passed to IFolder.ResendEx; the component hands it the folder's contents table to restrict
/// before the resend reads the remaining rows.
/// </summary>
[ComImport]
[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[Guid("F4A62EBD-3909-4E04-A3D1-9A819DE85A2D")]
[InterfaceType(ComInterfaceType.InterfaceIsDual)]
public interface IShareLiteRestrict
{
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(1)]
   void RestrictTable([MarshalAs(UnmanagedType.Struct),In()] object Table);
}
}
