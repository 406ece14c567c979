using System;
using System.Collections;
using OLECOMIFACES = System.Runtime.InteropServices.ComTypes;
using OLECOMSERVICES = System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Dual interface for the folder collection; members must stay in this order to keep the vtable
/// layout.
/// </summary>
[OLECOMSERVICES.ComImport]
[OLECOMSERVICES.TypeLibType(OLECOMSERVICES.TypeLibTypeFlags.FDual | OLECOMSERVICES.TypeLibTypeFlags.FNonExtensible | OLECOMSERVICES.TypeLibTypeFlags.FDispatchable)]
[OLECOMSERVICES.Guid("05DD14CA-FEC9-4E06-9302-E753C4D1E871")]
[OLECOMSERVICES.InterfaceType(OLECOMSERVICES.ComInterfaceType.InterfaceIsDual)]
public interface IFolders : IEnumerable
{
   /// <summary>
   /// Hides IEnumerable.GetEnumerator so the component's DispId -4 enumerator is used, bridged by
   /// the custom marshaler.
   /// </summary>
   [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(-4)]
   new IEnumerator GetEnumerator();

   /// <summary>
   /// Default member, so Folders(key) and Folders.Item(key) both reach it.
   /// </summary>
   [OLECOMSERVICES.DispId(0)]
   Folder this[[OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In()] object Index]
   {
      [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Interface)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Interface)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(2)]
   Folder Add([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr),OLECOMSERVICES.In()] string EntryID, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr),OLECOMSERVICES.In()] string StoreID, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object ID, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object ProgressBar);

   /// <summary>
   /// Index is a variant, so the component decides what kinds of key it accepts.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(3)]
   void Remove([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In()] object Index);

   /// <summary>
   /// Every argument is optional; omitted ones are passed as missing values rather than null.
   /// </summary>
   [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Interface)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(4)]
   Folder Find([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object ID, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object EntryID, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object StoreID);
}
}
