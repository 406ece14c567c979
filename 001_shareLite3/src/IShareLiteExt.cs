using System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Extension object the caller hands to ILibrary.Logon; the component reads its settings from it
/// and calls it back for every folder and item it sends or receives. Setting ignoreEvent to true
/// makes the component skip that item.
/// </summary>
[ComImport]
[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[Guid("3EF680C6-04F6-4A8C-8AF3-D47EBE9E2AF7")]
[InterfaceType(ComInterfaceType.InterfaceIsDual)]
public interface IShareLiteExt
{
   /// <summary>
   /// Full path of the component's database file.
   /// </summary>
   [DispId(1)]
   string DatabasePath
   {
      [return: MarshalAs(UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   [DispId(2)]
   string ProductCode
   {
      [return: MarshalAs(UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   /// <summary>
   /// Called once per storage file being processed, before its items; tag is the one given to
   /// ISession2.ProcessStorageFile.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(3)]
   void onFolderReceived([MarshalAs(UnmanagedType.Interface),In()] Folder Folder, [MarshalAs(UnmanagedType.BStr),In()] string tag);

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(4)]
   void onItemAdded([MarshalAs(UnmanagedType.Interface),In()] Item Item, [In(), Out()] ref bool ignoreEvent);

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(5)]
   void onItemChanged([MarshalAs(UnmanagedType.Interface),In()] Item Item, [In(), Out()] ref bool ignoreEvent);

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(6)]
   void onItemDeleted([MarshalAs(UnmanagedType.Interface),In()] Item Item, [In(), Out()] ref bool ignoreEvent);

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(7)]
   void onItemReceived([MarshalAs(UnmanagedType.Interface),In()] Item Item, [MarshalAs(UnmanagedType.BStr),In()] string Tag, [In(), Out()] ref bool ignoreEvent);

   /// <summary>
   /// Called after a received item has been written; ItemID is its local EntryID.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(8)]
   void onPostprocess([MarshalAs(UnmanagedType.BStr),In()] string ItemID, [MarshalAs(UnmanagedType.BStr),In()] string StoreID);
}
}
