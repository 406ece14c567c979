using System.Runtime.InteropServices;

namespace shareLite3{
/// <summary>
/// Coclass interface of the session: ISession2 plus its (empty) event source.
/// </summary>
[ComImport]
[Guid("4EB0095E-3EEA-40CE-8923-F6A244142462")]
public interface Session2 : ISession2, _ISession2Events_Event
{
}
}
