/*
 * Declares one storage file's COM dual interface: three read-only getters and Delete, at DispIds 1
 * to 4, all of them runtime-implemented stubs.
 */
using System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Dual interface for one storage file; isLocked is true while a job is still writing it.
/// </summary>
[ComImport]
[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[Guid("DBDCAB5D-8868-4F6A-8F26-94FAE21B74F3")]
[InterfaceType(ComInterfaceType.InterfaceIsDual)]
public interface IStorageFile
{
   /// <summary>
   /// This string is also the key under which IStorageFiles holds the file.
   /// </summary>
   [DispId(1)]
   string Recipients
   {
      [return: MarshalAs(UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   /// <summary>
   /// The full location on disk as a BSTR; IStorageFiles.Remove leaves this file in place.
   /// </summary>
   [DispId(2)]
   string Path
   {
      [return: MarshalAs(UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   /// <summary>
   /// The getter has no MarshalAs, so the default COM bool marshalling applies.
   /// </summary>
   [DispId(3)]
   bool isLocked
   {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   /// <summary>
   /// Drops the entry and deletes the file.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(4)]
   void Delete();
}
}
