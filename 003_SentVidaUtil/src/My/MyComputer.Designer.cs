using Microsoft.VisualBasic.Devices;
using System.CodeDom.Compiler;
using System.Diagnostics;

namespace SentVidaUtil.My
{
    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    [System.CodeDom.Compiler.GeneratedCode("MyTemplate", "14.0.0.0")]
    internal class MyComputer : Microsoft.VisualBasic.Devices.Computer
    {

        [System.Diagnostics.DebuggerHidden()]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public MyComputer() : base()
        {
        }
    }
}
