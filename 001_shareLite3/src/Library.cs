using System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Coclass interface of the component's entry object. It names no coclass, so it is created by
/// its ProgId "shareLite3.Library" (CreateObject) rather than with New.
/// </summary>
[ComImport]
[Guid("9F803347-6C7B-49A8-9498-77DEBFB65EFA")]
public interface Library : ILibrary
{
}
}
