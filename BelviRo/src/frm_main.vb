''' <summary>
''' Runs as the application's main menu. On load it checks a licence tied to the drive's volume
''' serial number and stores the result in the shared mocComParameter flags and title text. That
''' result gates Button1, which refuses to open its dialog in trial mode, while Button2 and Button3
''' open their dialogs in either mode. Each dialog button hides this form while its modal dialog
''' runs and restores it afterwards. The window's close command is swallowed in WndProc, so Button4
''' is the way out.
''' </summary>
Public Class frm_main

    Private pPassword As String = ""
    Private SirialNumbers As New InsLocker.clsSirialNumbers
    Private IniFile As New clsCreateIniFile

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        ' WM_SYSCOMMAND (&H112) carrying SC_CLOSE (&HF060) is dropped, which blocks the title-bar
        ' Close button, the system-menu Close item and Alt+F4 alike. The low four bits of WParam
        ' are masked off because the system uses them internally, so an exact comparison could
        ' miss the command.
        If m.Msg = &H112 And (m.WParam.ToInt32 And &HFFF0) = &HF060 Then
            '* 何もしない（閉じるボタンを使用不能にする）
        Else
            '* その他のメッセージは通常とおり
            MyBase.WndProc(m)
        End If
    End Sub

    Private Sub frm_main_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim ret As Integer
        Dim pVolSerialNumber As String '// Volume Serial Number
        Dim pHarddiskSerialNumber As String '// HD_Serial Number
        Dim pCpu_Key As String
        Dim pLimit As Integer
        Dim pAppMode As Integer
        Dim pComment As String = ""
        Dim pFile As String = ""

        '// ボリュームシリアルNo.取得
        pVolSerialNumber = InsLocker.InsDriveInfo.GetVolSerialNumber
        ' The trimmed volume serial number is what the licence check receives as its hard-disk
        ' serial argument.
        pHarddiskSerialNumber = pVolSerialNumber.Trim

        pCpu_Key = "161"
        pLimit = 0
        pAppMode = 0
        pComment = "お問い合わせ" & "　" & "サンプル社" & vbCrLf & "Mail: "
        ' The licence file sits beside the executable and is named after the trimmed product name
        ' with a .dbf extension.
        pFile = Get_AppPath() & "\" & Application.ProductName.Trim & ".dbf"
        '// パスワードをファイルより読込み
        IniFile.ReadIniPasswd_Key(pPassword)
        ' Only a return value of 1 counts as licensed. Every other value falls through to trial
        ' mode.
        ret = SirialNumbers.Sirial_Munbers(pHarddiskSerialNumber, _
                                        pCpu_Key, _
                                        pLimit, _
                                        pAppMode, _
                                        pComment, _
                                        pFile, _
                                        pPassword)

        '* 戻り値の判断により、ライセンス認証の判断
        mocComParameter.gVersion_Demo = True
        If ret = 1 Then
            mocComParameter.gVersion_Demo = False
            mocComParameter.gVersion_String = "土壌雨量指数(ZENVALOR)抽出変換 " & mocComParameter.gVer_String
            '// パスワードをファイルに書込み
            IniFile.WriteIniPasswd_Key(pPassword)
        Else
            mocComParameter.gVersion_Demo = True
            mocComParameter.gVersion_String = "土壌雨量指数(ZENVALOR)抽出変換 " & mocComParameter.gVer_String & " [お試し版]"
            MessageBox.Show("CPUライセンス・キーが確認できません。(9001)" & vbCrLf _
                          & "CPUライセンス・キーを取得してください。" & vbCrLf & vbCrLf _
                          & " [お試し版]となります。", _
                            "「ライセンス認証」", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
        End If
        ' The title shows whichever version string was chosen above, so trial mode is visible in
        ' the caption.
        Me.Text = mocComParameter.gVersion_String


        Me.WindowState = FormWindowState.Normal
        ' Pending window messages are processed so that the restored window repaints before the
        ' label text is set.
        Application.DoEvents()
        Me.lblSoftWare.Text = mocComParameter.gSoftWare_String.Trim
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim pDialogWindow As Form
        '// ライセンス認証 ///////////////////////////////////////////////
        If mocComParameter.gVersion_Demo = True Then
            MessageBox.Show("「お試し版」のため選択できません。", _
                                    "「お試し版」", _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Error)
            Exit Sub
        End If
        pDialogWindow = New frm_RapInfo()

        ' The main form stays hidden for the dialog's lifetime, and DoEvents lets the hide take
        ' effect before ShowDialog blocks. Dispose is called explicitly because a form shown with
        ' ShowDialog is not disposed when it closes.
        Me.WindowState = FormWindowState.Minimized
        Me.ShowInTaskbar = False
        Me.Visible = False
        Application.DoEvents()
        pDialogWindow.ShowDialog()
        pDialogWindow.Dispose()
        Me.WindowState = FormWindowState.Normal
        Me.ShowInTaskbar = True
        Me.Visible = True

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim pDialogWindow As Form
        pDialogWindow = New frm_View()

        ' This is the same hide, show modal, dispose and restore sequence as Button1, but with no
        ' trial-mode check.
        Me.WindowState = FormWindowState.Minimized
        Me.ShowInTaskbar = False
        Me.Visible = False
        Application.DoEvents()
        pDialogWindow.ShowDialog()
        pDialogWindow.Dispose()
        Me.WindowState = FormWindowState.Normal
        Me.ShowInTaskbar = True
        Me.Visible = True

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim pDialogWindow As Form
        pDialogWindow = New frm_AreaSelect()

        ' This is the same sequence again, also without a trial-mode check.
        Me.WindowState = FormWindowState.Minimized
        Me.ShowInTaskbar = False
        Me.Visible = False
        Application.DoEvents()
        pDialogWindow.ShowDialog()
        pDialogWindow.Dispose()
        Me.WindowState = FormWindowState.Normal
        Me.ShowInTaskbar = True
        Me.Visible = True

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        End
    End Sub

    '// 現在実行中のディレクトリを取得
    Private Function Get_AppPath() As String
        Dim pPath As System.IO.FileInfo
        Dim pPathName As String

        '// 実行中のファイル名パスより取得
        pPath = New System.IO.FileInfo(System.Reflection.Assembly.GetEntryAssembly().Location)
        pPathName = pPath.DirectoryName
        Return pPathName

    End Function

    '// 実行中のユーザーディレクトリを取得
    Private Function Get_UserPath() As String
        Dim pPath As System.IO.FileInfo
        Dim pPathName As String

        '// 実行中のファイル名パスより取得
        pPath = New System.IO.FileInfo(System.Reflection.Assembly.GetEntryAssembly().Location)
        pPathName = pPath.DirectoryName
        Return pPathName

    End Function

    '// UserPath に FromToFile ファイルをコピー
    Private Sub FileCopy_LastWriteTime(ByVal aFromToFile As String, _
                                       ByVal aUpDateFlag As Boolean)
        Dim aFromFile As String
        Dim aToFile As String
        Dim aDate1 As Date '// 日付、時間
        Dim aDate2 As Date '// 日付、時間
        Try
            aFromFile = Get_AppPath() & "\" & aFromToFile.Trim
            aToFile = Get_UserPath() & "\" & aFromToFile.Trim
            ' A missing target is always copied. An existing target is replaced only when
            ' aUpDateFlag is True and the two timestamps differ in either direction, so an older
            ' source also overwrites a newer target.
            If System.IO.File.Exists(aToFile) = False Then
                System.IO.File.Copy(aFromFile, aToFile, True)
            Else
                If aUpDateFlag = True Then
                    aDate1 = System.IO.File.GetLastWriteTime(aFromFile)
                    aDate2 = System.IO.File.GetLastWriteTime(aToFile)
                    If Date.Compare(aDate1, aDate2) <> 0 Then
                        System.IO.File.Copy(aFromFile, aToFile, True)
                    End If
                End If
            End If
        Catch ex As Exception
            '// エラー処理
        End Try

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The link is marked visited, then the address is opened with the system's default
        ' handler.
        LinkLabel1.LinkVisited = True
        Process.Start("http://www.vendor.example/cm/index.html")
    End Sub
End Class
