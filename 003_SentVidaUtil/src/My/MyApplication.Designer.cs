using Microsoft.VisualBasic.ApplicationServices;
using System.CodeDom.Compiler;
using System.Diagnostics;

namespace SentVidaUtil.My
{
    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    [System.CodeDom.Compiler.GeneratedCode("MyTemplate", "14.0.0.0")]
    internal class MyApplication : Microsoft.VisualBasic.ApplicationServices.ApplicationBase
    {

        [System.Diagnostics.DebuggerNonUserCode()]
        public MyApplication()
        {
        }
    }
}
