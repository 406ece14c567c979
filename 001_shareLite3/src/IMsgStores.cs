using OLECOMIFACES = System.Runtime.InteropServices.ComTypes;
using OLECOMSERVICES = System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Collection that accepts message stores added by the caller.
/// </summary>
[OLECOMSERVICES.ComImport]
[OLECOMSERVICES.TypeLibType(OLECOMSERVICES.TypeLibTypeFlags.FDual | OLECOMSERVICES.TypeLibTypeFlags.FNonExtensible | OLECOMSERVICES.TypeLibTypeFlags.FDispatchable)]
[OLECOMSERVICES.InterfaceType(OLECOMSERVICES.ComInterfaceType.InterfaceIsDual)]
[OLECOMSERVICES.Guid("B5945868-0D13-4FFA-95DF-D38A6889FF22")]
public interface IMsgStores
{
   /// <summary>
   /// The store is passed as a raw IUnknown, so any COM object can be supplied.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(1)]
   void Add([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.IUnknown),OLECOMSERVICES.In()] object pMsgStore);
}
}
