namespace Imp_Amazon.My
{
    [global::Microsoft.VisualBasic.CompilerServices.StandardModule()]
    [global::Microsoft.VisualBasic.HideModuleName()]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal sealed class MySettingsProperty
    {
        [global::System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")]
        internal static global::Imp_Amazon.My.MySettings Settings
        {
            get
            {
                return global::Imp_Amazon.My.MySettings.Default;
            }
        }
    }
}
