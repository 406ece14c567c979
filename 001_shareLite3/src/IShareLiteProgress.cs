using System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Progress sink passed as the ProgressBar argument of Folders.Add, Resend and ResendEx; it may be
/// called on the component's thread.
/// </summary>
[ComImport]
[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[Guid("6F9DD033-AD7F-4D47-871C-133EC299DFA3")]
[InterfaceType(ComInterfaceType.InterfaceIsDual)]
public interface IShareLiteProgress
{
   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(1)]
   void Progress([In()] int Count, [In()] int Total);

   [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
   [DispId(2)]
   void SetLimits([In()] int Min, [In()] int Max);
}
}
