using System;
using System.Collections;
using OLECOMIFACES = System.Runtime.InteropServices.ComTypes;
using OLECOMSERVICES = System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Coclass wrapper for the shared folder collection; it is enumerable through the COM enumerator
/// the component returns.
/// </summary>
[OLECOMSERVICES.ClassInterface(OLECOMSERVICES.ClassInterfaceType.None)]
[OLECOMSERVICES.Guid("CEF09FB9-A088-45AD-9331-8747CD831006")]
[OLECOMSERVICES.ComImport]
public class FoldersClass : IFolders, Folders, IEnumerable
{
   /// <summary>
   /// DispId -4 is the standard enumerator id; the custom marshaler turns the returned IEnumVARIANT
   /// into an IEnumerator so foreach works.
   /// </summary>
   [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(-4)]
   public virtual extern IEnumerator GetEnumerator();

   [OLECOMSERVICES.DispId(0)]
   public virtual extern Folder this[[OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In()] object Index]
   {
      [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Interface)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   /// <summary>
   /// EntryID and StoreID are required strings; ID and ProgressBar are optional and pass as missing
   /// when omitted.
   /// </summary>
   [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Interface)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(2)]
   public virtual extern Folder Add([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr),OLECOMSERVICES.In()] string EntryID, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr),OLECOMSERVICES.In()] string StoreID, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object ID, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object ProgressBar);

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(3)]
   public virtual extern void Remove([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In()] object Index);

   /// <summary>
   /// All three keys are optional, so a caller may look up by ID alone or by EntryID and StoreID.
   /// </summary>
   [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Interface)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(4)]
   public virtual extern Folder Find([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object ID, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object EntryID, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object StoreID);
}
}
