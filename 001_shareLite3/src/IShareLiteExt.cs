using OLECOMIFACES = System.Runtime.InteropServices.ComTypes;
using OLECOMSERVICES = System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Extension object the caller hands to ILibrary.Logon; the component reads its settings from it
/// and calls it back for every folder and item it sends or receives. Setting ignoreEvent to true
/// makes the component skip that item.
/// </summary>
[OLECOMSERVICES.ComImport]
[OLECOMSERVICES.TypeLibType(OLECOMSERVICES.TypeLibTypeFlags.FDual | OLECOMSERVICES.TypeLibTypeFlags.FNonExtensible | OLECOMSERVICES.TypeLibTypeFlags.FDispatchable)]
[OLECOMSERVICES.Guid("3EF680C6-04F6-4A8C-8AF3-D47EBE9E2AF7")]
[OLECOMSERVICES.InterfaceType(OLECOMSERVICES.ComInterfaceType.InterfaceIsDual)]
public interface IShareLiteExt
{
   /// <summary>
   /// Full path of the component's database file.
   /// </summary>
   [OLECOMSERVICES.DispId(1)]
   string DatabasePath
   {
      [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   [OLECOMSERVICES.DispId(2)]
   string ProductCode
   {
      [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   /// <summary>
   /// Called once per storage file being processed, before its items; tag is the one given to
   /// ISession2.ProcessStorageFile.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(3)]
   void onFolderReceived([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Interface),OLECOMSERVICES.In()] Folder Folder, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr),OLECOMSERVICES.In()] string tag);

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(4)]
   void onItemAdded([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Interface),OLECOMSERVICES.In()] Item Item, [OLECOMSERVICES.In(), OLECOMSERVICES.Out()] ref bool ignoreEvent);

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(5)]
   void onItemChanged([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Interface),OLECOMSERVICES.In()] Item Item, [OLECOMSERVICES.In(), OLECOMSERVICES.Out()] ref bool ignoreEvent);

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(6)]
   void onItemDeleted([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Interface),OLECOMSERVICES.In()] Item Item, [OLECOMSERVICES.In(), OLECOMSERVICES.Out()] ref bool ignoreEvent);

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(7)]
   void onItemReceived([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Interface),OLECOMSERVICES.In()] Item Item, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr),OLECOMSERVICES.In()] string Tag, [OLECOMSERVICES.In(), OLECOMSERVICES.Out()] ref bool ignoreEvent);

   /// <summary>
   /// Called after a received item has been written; ItemID is its local EntryID.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(8)]
   void onPostprocess([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr),OLECOMSERVICES.In()] string ItemID, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr),OLECOMSERVICES.In()] string StoreID);
}
}
