using System;
using OLECOMIFACES = System.Runtime.InteropServices.ComTypes;
using OLECOMSERVICES = System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Dual interface: it can be called through the vtable or IDispatch, so dispatch ids and member
/// order must stay as declared.
/// </summary>
[OLECOMSERVICES.ComImport]
[OLECOMSERVICES.TypeLibType(OLECOMSERVICES.TypeLibTypeFlags.FDual | OLECOMSERVICES.TypeLibTypeFlags.FNonExtensible | OLECOMSERVICES.TypeLibTypeFlags.FDispatchable)]
[OLECOMSERVICES.Guid("E0913204-6BEE-44F0-81F7-87FDE32F9767")]
[OLECOMSERVICES.InterfaceType(OLECOMSERVICES.ComInterfaceType.InterfaceIsDual)]
public interface IFolder
{
   /// <summary>
   /// Universal folder ID, the same for every user sharing the folder.
   /// </summary>
   [OLECOMSERVICES.DispId(1)]
   string ID
   {
      [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   [OLECOMSERVICES.DispId(2)]
   string EntryID
   {
      [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   [OLECOMSERVICES.DispId(3)]
   string StoreID
   {
      [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
   }

   /// <summary>
   /// Dispatch id 4; JobID comes before resendAll here, the reverse of ResendEx.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(4)]
   void Resend([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr),OLECOMSERVICES.In()] string Recipients, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object JobID, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object resendAll, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object ProgressBar);

   [OLECOMSERVICES.DispId(5)]
   string CustomInfo
   {
      [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
      [param: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr),OLECOMSERVICES.In()]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      set;
   }

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(6)]
   void Send([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object Recipients);

   [OLECOMSERVICES.DispId(7)]
   bool IgnoreEvents
   {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      get;
      [param: OLECOMSERVICES.In()]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
      set;
   }

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(8)]
   void Validate();

   [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Interface)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(9)]
   Item CreateItem([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In()] object Stream, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object ID);

   /// <summary>
   /// Returns IUnknown, not a typed interface; the Flags value is passed through unchanged to the
   /// component.
   /// </summary>
   [return: OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.IUnknown)]
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(12)]
   object OpenStore([OLECOMSERVICES.In()] uint Flags);

   /// <summary>
   /// Dispatch id 13; resendAll precedes JobID here, reversing the order used by Resend.
   /// </summary>
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [OLECOMSERVICES.DispId(13)]
   void ResendEx([OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.BStr),OLECOMSERVICES.In()] string Recipients, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Interface),OLECOMSERVICES.In()] IShareLiteRestrict Restriction, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object resendAll, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object JobID, [OLECOMSERVICES.MarshalAs(OLECOMSERVICES.UnmanagedType.Struct),OLECOMSERVICES.In(), OLECOMSERVICES.Optional()] object ProgressBar);
}
}
