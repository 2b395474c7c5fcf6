using System.CodeDom.Compiler;
using System.Configuration;
using System.Diagnostics;
using Microsoft.VisualBasic.CompilerServices;
using ComponentModel = System.ComponentModel;
using System.ComponentModel.Design;

namespace SOLVEREX.Libraries.GenXPlotCommon.My {
    [GeneratedCode("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.3.0.0"), ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)]
    internal sealed class MySettings : ApplicationSettingsBase {
        private static MySettings defaultInstance = (MySettings)Synchronized(new MySettings());

        public static MySettings Default {
            get {
                return defaultInstance;
            }
        }
    }
}

namespace SOLVEREX.Libraries.GenXPlotCommon.My
{
    [global::Microsoft.VisualBasic.HideModuleNameAttribute(), global::System.Diagnostics.DebuggerNonUserCodeAttribute(), global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal static class MySettingsProperty
    {

        [global::System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")]
        internal static MySettings Settings
        {
            get
            {
                return MySettings.Default;
            }
        }
    }
}
