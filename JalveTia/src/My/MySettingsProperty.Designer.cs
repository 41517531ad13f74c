namespace JalveTia.My {
    using global::Microsoft.VisualBasic;
    using global::System;
    using global::System.Diagnostics;
    
    [DebuggerNonUserCode()]
    [HideModuleName()]
    [global::Microsoft.VisualBasic.CompilerServices.StandardModule()]
    sealed class MySettingsProperty {
        
        [global::System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")]
        internal static global::JalveTia.My.MySettings Settings {
            get {
                return global::JalveTia.My.MySettings.Default;
            }
        }
    }
}
