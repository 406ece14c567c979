using System;
using System.Collections;
using System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Dual interface for the storage files the session has filled and not yet handed on; each is
/// keyed by the Recipients string it was written for.
/// </summary>
[ComImport]
[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[Guid("0DE3FE35-D771-4C28-9196-EC868F1FA511")]
[InterfaceType(ComInterfaceType.InterfaceIsDual)]
public interface IStorageFiles : IEnumerable
{
   [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(-4)]
   new IEnumerator GetEnumerator();

   [DispId(0)]
   StorageFile this[[MarshalAs(UnmanagedType.Struct),In()] object Index]
   {
      [return: MarshalAs(UnmanagedType.Interface)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   [DispId(1)]
   int Count
   {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   /// <summary>
   /// Drops the entry; the file itself stays on disk.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(2)]
   void Remove([MarshalAs(UnmanagedType.Struct),In()] object Index);
}
}
