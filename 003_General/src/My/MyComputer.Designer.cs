#pragma warning disable CS0109
#region "Assembly General, Version=1.0.0.0, Culture=neutral, PublicKeyToken=null"
// General/My Project/MyComputer.Designer.cs

#pragma warning restore CS0109

namespace General.My
{
    [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("MyTemplate", "8.0.0.0")]
    class MyComputer : global::Microsoft.VisualBasic.Devices.Computer
    {

        [global::System.Diagnostics.DebuggerHidden()]
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
        public MyComputer() : base()
        {
        }
    }
}
#endregion
#pragma warning restore CS0109
