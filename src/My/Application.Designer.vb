Option Strict On
Option Explicit On


Namespace My

    'メモ: このファイルは自動生成されました。直接変更しないでください。変更を行うには、
    ' プロジェクト デザイナーを使用してください ([プロパティ] に移動するか、ソリューション エクスプローラーで
    ' プロジェクト ノードをダブルクリックしてください)。[アプリケーション] タブで変更を行います。
    '
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.RandomBMS.Form1
        End Sub
    End Class
End Namespace
