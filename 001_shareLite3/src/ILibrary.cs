using OLECOMIFACES = System.Runtime.InteropServices.ComTypes;
using OLECOMSERVICES = System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Entry point to the component; Logon yields the Session2 used for further work.
/// </summary>
[OLECOMSERVICES.ComImport]
[OLECOMSERVICES.TypeLibType(OLECOMSERVICES.TypeLibTypeFlags.FDual | OLECOMSERVICES.TypeLibTypeFlags.FNonExtensible | OLECOMSERVICES.TypeLibTypeFlags.FDispatchable)]
[OLECOMSERVICES.Guid("9F803347-6C7B-49A8-9498-77DEBFB65EFA")]
[OLECOMSERVICES.InterfaceType(OLECOMSERVICES.ComInterfaceType.InterfaceIsDual)]
public interface ILibrary
{
   /// <summary>
   /// The caller passes its own extension object, which the component receives as an interface.
   /// </summary>
   [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Interface)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(1)]
   Session2 Logon([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Interface),OLECOMSERVICES.In()] IShareLiteExt Addin);

   /// <summary>
   /// Hidden from type library browsers but still callable.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(3)]
   [OLECOMSERVICES.TypeLibFunc(OLECOMSERVICES.TypeLibFuncFlags.FHidden)]
   void ForceLogoff();

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(4)]
   void Test();
}
}
