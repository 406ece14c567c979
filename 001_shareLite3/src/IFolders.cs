/*
 * Declares the dual COM interface of the folder collection that FoldersClass forwards to. It
 * redeclares GetEnumerator with new so that the method carries DispId -4 and the enumerator
 * marshaler. Callers can also look up folders by key, add one from an EntryID and StoreID pair,
 * remove one, or find one by up to three identifiers.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;

namespace shareLite3{
[ComImport]
[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[Guid("05DD14CA-FEC9-4E06-9302-E753C4D1E871")]
[InterfaceType(ComInterfaceType.InterfaceIsDual)]
public interface IFolders : IEnumerable
{
   /// <summary>
   /// The marshaler converts the COM IEnumVARIANT into a managed IEnumerator.
   /// </summary>
   [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(-4)]
   new IEnumerator GetEnumerator();

   /// <summary>
   /// Default member, so Folders(key) and Folders.Item(key) both reach it.
   /// </summary>
   [DispId(0)]
   Folder this[[MarshalAs(UnmanagedType.Struct),In()] object Index]
   {
      [return: MarshalAs(UnmanagedType.Interface)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   /// <summary>
   /// EntryID and StoreID are required BSTRs, while ID and ProgressBar may be omitted. The new
   /// Folder comes back as an interface.
   /// </summary>
   [return: MarshalAs(UnmanagedType.Interface)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(2)]
   Folder Add([MarshalAs(UnmanagedType.BStr),In()] string EntryID, [MarshalAs(UnmanagedType.BStr),In()] string StoreID, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object ID, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object ProgressBar);

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(3)]
   void Remove([MarshalAs(UnmanagedType.Struct),In()] object Index);

   /// <summary>
   /// Every argument is an optional VARIANT, so a caller may pass any subset of the three
   /// identifiers.
   /// </summary>
   [return: MarshalAs(UnmanagedType.Interface)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(4)]
   Folder Find([MarshalAs(UnmanagedType.Struct),In(), Optional()] object ID, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object EntryID, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object StoreID);
}
}
