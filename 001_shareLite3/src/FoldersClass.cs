/*
 * Wraps the COM folder collection: new FoldersClass creates the object with the CLSID below, and
 * every extern member forwards to IFolders. Besides Add, Remove and Find, it implements
 * IEnumerable, so foreach walks the collection through the COM enumerator. The indexer is the
 * dispatch default member and takes its key as a VARIANT.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;

namespace shareLite3{
[ClassInterface(ClassInterfaceType.None)]
[Guid("CEF09FB9-A088-45AD-9331-8747CD831006")]
[ComImport]
public class FoldersClass : IFolders, Folders, IEnumerable
{
   /// <summary>
   /// DispId -4 is DISPID_NEWENUM. The custom marshaler turns the IEnumVARIANT returned there into
   /// a managed IEnumerator, and each element arrives as an object.
   /// </summary>
   [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(-4)]
   public virtual extern IEnumerator GetEnumerator();

   [DispId(0)]
   public virtual extern Folder this[[MarshalAs(UnmanagedType.Struct),In()] object Index]
   {
      [return: MarshalAs(UnmanagedType.Interface)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   [return: MarshalAs(UnmanagedType.Interface)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(2)]
   public virtual extern Folder Add([MarshalAs(UnmanagedType.BStr),In()] string EntryID, [MarshalAs(UnmanagedType.BStr),In()] string StoreID, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object ID, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object ProgressBar);

   /// <summary>
   /// Index is passed as a VARIANT, just as it is for the indexer.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(3)]
   public virtual extern void Remove([MarshalAs(UnmanagedType.Struct),In()] object Index);

   /// <summary>
   /// All three criteria are optional VARIANTs, and any that are left out arrive as Type.Missing.
   /// </summary>
   [return: MarshalAs(UnmanagedType.Interface)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(4)]
   public virtual extern Folder Find([MarshalAs(UnmanagedType.Struct),In(), Optional()] object ID, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object EntryID, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object StoreID);
}
}
