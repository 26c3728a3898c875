// Stand-in for Microsoft.Office.Interop.Word (Word is not on this machine and there is no COM): the
// application class that 007 names, found by CreateObject("Word.Application") through its ProgId. The
// parts call none of its members.
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Word
{
    [ProgId("Word.Application")]
    public class Application
    {
    }
}
