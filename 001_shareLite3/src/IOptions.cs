/*
 * Declares a dual COM interface whose only declared member is an enumerator, so managed code walks
 * it with foreach.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;

namespace shareLite3{
[ComImport]
[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[InterfaceType(ComInterfaceType.InterfaceIsDual)]
[Guid("72F55042-1212-4E9A-B390-FCCDB2FAE8BF")]
public interface IOptions : IEnumerable
{
   /// <summary>
   /// DispId -4 is DISPID_NEWENUM, and the custom marshaler wraps the returned IEnumVARIANT as an
   /// IEnumerator.
   /// </summary>
   [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(-4)]
   new IEnumerator GetEnumerator();
}
}
