/*
 * Declares the session's COM dual interface. Each member is a runtime-implemented InternalCall
 * stub with a fixed DispId, so early-bound callers and late-bound IDispatch callers reach the same
 * methods. Items are addressed in two ways: GetItemFromID and DeleteItem use the universal ID, and
 * the lock methods use the EntryID/StoreID pair. ImportItem is the only method that takes both the
 * universal ID and the pair. ProcessStorageFile and ResumeJobs work on the files that StorageFiles
 * lists.
 */
using System;
using System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Dual interface of the session that ILibrary.Logon returns; it holds the shared folders, the
/// storage files waiting to be mailed, and the map between universal item IDs and local EntryIDs.
/// </summary>
[ComImport]
[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[Guid("4EB0095E-3EEA-40CE-8923-F6A244142462")]
[InterfaceType(ComInterfaceType.InterfaceIsDual)]
public interface ISession2
{
   /// <summary>
   /// The property is read-only, with DispId 1; it has no setter.
   /// </summary>
   [DispId(1)]
   Folders Folders
   {
      // The returned pointer is wrapped as the Folders coclass interface, so IFolders members can
      // be called without a cast.
      [return: MarshalAs(UnmanagedType.Interface)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   /// <summary>
   /// The property is read-only and returns the collection of storage files that are still pending.
   /// </summary>
   [DispId(2)]
   StorageFiles StorageFiles
   {
      // As with Folders, the pointer is wrapped as a typed coclass interface.
      [return: MarshalAs(UnmanagedType.Interface)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   /// <summary>
   /// Looks an item up by its universal ID, or by EntryID and StoreID when ID is omitted.
   /// </summary>
   [return: MarshalAs(UnmanagedType.Interface)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(3)]
   Item GetItemFromID([MarshalAs(UnmanagedType.Struct),In(), Optional()] object ID, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object EntryID, [MarshalAs(UnmanagedType.Struct),In(), Optional()] object StoreID);

   /// <summary>
   /// ID is the universal item ID.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(4)]
   void DeleteItem([MarshalAs(UnmanagedType.BStr),In()] string ID);

   /// <summary>
   /// Unlike GetItemFromID's optional VARIANTs, all three BSTR arguments are required here.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(5)]
   void ImportItem([MarshalAs(UnmanagedType.BStr),In()] string ID, [MarshalAs(UnmanagedType.BStr),In()] string EntryID, [MarshalAs(UnmanagedType.BStr),In()] string StoreID);

   /// <summary>
   /// Locks by EntryID/StoreID, not by the universal ID; Temporary is a plain boolean argument.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(6)]
   void LockItem([MarshalAs(UnmanagedType.BStr),In()] string EntryID, [MarshalAs(UnmanagedType.BStr),In()] string StoreID, [In()] bool Temporary);

   /// <summary>
   /// Takes the same pair as LockItem but has no Temporary flag.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(7)]
   void UnlockItem([MarshalAs(UnmanagedType.BStr),In()] string EntryID, [MarshalAs(UnmanagedType.BStr),In()] string StoreID);

   /// <summary>
   /// The boolean result comes back as the COM return value.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(8)]
   bool IsItemLocked([MarshalAs(UnmanagedType.BStr),In()] string EntryID, [MarshalAs(UnmanagedType.BStr),In()] string StoreID);

   /// <summary>
   /// Tag is handed on unchanged to IShareLiteExt.onFolderReceived and onItemReceived.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(9)]
   void ProcessStorageFile([MarshalAs(UnmanagedType.BStr),In()] string Path, [MarshalAs(UnmanagedType.BStr),In()] string Tag);

   /// <summary>
   /// Flags is a bare int with no enum tied to it in this interface.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(10)]
   void ResumeJobs([In()] int Flags);

   /// <summary>
   /// Takes no arguments; a failing HRESULT comes back to the caller as an exception.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(11)]
   void CancelResend();
}
}
