Namespace My

    ' The start: My.Application (MyType WindowsForms) sets the globals that frm_main and
    ' frm_AreaSelect read before anything else sets them, then opens frm_main.
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            mocComParameter.gVer_String = "Ver.2.10"
            mocComParameter.gSoftWare_String = "土壌雨量指数(ZENVALOR))抽出変換 Professional Ver.2.43"
            mocComParameter.DEF_OUTPUT_DIR = ""
            Me.MainForm = Global.BelviRo.frm_main
        End Sub
    End Class

End Namespace
