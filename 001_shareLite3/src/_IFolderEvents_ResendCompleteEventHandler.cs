using OLECOMIFACES = System.Runtime.InteropServices.ComTypes;
using OLECOMSERVICES = System.Runtime.InteropServices;

namespace shareLite3{
[OLECOMSERVICES.ComVisible(false)]
public delegate void _IFolderEvents_ResendCompleteEventHandler();
}
