/*
 * Declares the library's dual COM entry point. Logon takes an IShareLiteExt and returns a
 * Session2, ForceLogoff is hidden from type-library browsers, and Test takes and returns nothing.
 */
using System.Runtime.InteropServices;

namespace shareLite3{
[ComImport]
[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[Guid("9F803347-6C7B-49A8-9498-77DEBFB65EFA")]
[InterfaceType(ComInterfaceType.InterfaceIsDual)]
public interface ILibrary
{
   /// <summary>
   /// Addin is in-only, so Logon receives the caller's object and gives nothing back through it.
   /// </summary>
   [return: MarshalAs(UnmanagedType.Interface)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(1)]
   Session2 Logon([MarshalAs(UnmanagedType.Interface),In()] IShareLiteExt Addin);

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(3)]
   [TypeLibFunc(TypeLibFuncFlags.FHidden)]
   void ForceLogoff();

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(4)]
   void Test();
}
}
