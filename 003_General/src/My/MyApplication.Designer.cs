#pragma warning disable CS0109
#region "Assembly General, Version=1.0.0.0, Culture=neutral, PublicKeyToken=null"
// General/My Project/Application.Designer.cs

namespace General.My
{ 
    [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("MyTemplate", "8.0.0.0")]
    class MyApplication : global::Microsoft.VisualBasic.ApplicationServices.ApplicationBase
    {
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public MyApplication()
        {
        }
         
    }
}
#endregion

#pragma warning restore CS0109
