' Sets up a form for picking a date range, a latitude/longitude range, an output type and
' input/output folders, then restores earlier choices from INI settings. The load handler first
' fills every combo box with defaults and writes the default start and end dates into shared
' mocComParameter values. It then reads two groups of INI keys into the same local strings and
' copies each group onto the controls. Load ends with the input groups and the Go button disabled.
' WndProc runs for every window message and drops only the one matching its test.
Option Strict Off
Option Explicit On

Partial Public Class frm_AreaSelect
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbSt1 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtIdoSt As System.Windows.Forms.TextBox
    Friend WithEvents btnGo As System.Windows.Forms.Button
    Friend WithEvents cmbSt3 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSt2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbEd3 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbEd2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbEd1 As System.Windows.Forms.ComboBox
    Friend WithEvents txtIdoEd As System.Windows.Forms.TextBox
    Friend WithEvents txtKeidoSt As System.Windows.Forms.TextBox
    Friend WithEvents txtKeidoEd As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtDir As System.Windows.Forms.TextBox
    Friend WithEvents chkAllArea As System.Windows.Forms.CheckBox
    Friend WithEvents toolLblMsg1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtDir2 As System.Windows.Forms.TextBox
    Friend WithEvents cmbOutType As System.Windows.Forms.ComboBox
    Friend WithEvents lblKeido As System.Windows.Forms.Label
    Friend WithEvents txtDKeido As System.Windows.Forms.TextBox
    Friend WithEvents lblIdo As System.Windows.Forms.Label
    Friend WithEvents txtDIdo As System.Windows.Forms.TextBox
    Friend WithEvents lblMsg02 As System.Windows.Forms.Label
    Friend WithEvents txtSubFile As System.Windows.Forms.ComboBox
    Friend WithEvents chkDelFlag As System.Windows.Forms.CheckBox
    Friend WithEvents chkJapan2World As System.Windows.Forms.CheckBox
    Friend WithEvents lblMsg03 As System.Windows.Forms.Label
    Friend WithEvents txtIdoCnt As System.Windows.Forms.TextBox
    Friend WithEvents txtKeidoCnt As System.Windows.Forms.TextBox
    Friend WithEvents chkStop As System.Windows.Forms.CheckBox
    Friend WithEvents chkSaveNoDir As System.Windows.Forms.CheckBox
    Friend WithEvents chkSaveKeidoDir As System.Windows.Forms.CheckBox
    Friend WithEvents chkSaveIdoDir As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Source of both INI reads in Load; nothing else in this form touches it.
    ''' </summary>
    Private IniFile As New clsCreateIniFile
    Private pSelectedPath As String    'ルートパス
    Private pSubFileName As String = ""
    Private pRAP_Files(0) As String
    Private pRAP_FilesCnt As Integer
    Private pRAP_Folders(0) As String
    Private pRAP_FoldersCnt As Integer
    Private pRtn As Integer


    'システムメニューの「閉じる」を無効にする
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Only a message whose Msg and WParam both match these two values is swallowed; every
        ' other message, including other system-menu commands, still reaches the base form.
        If (m.Msg = 274 And m.WParam.ToInt32 = 61536) Then
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    '/// <summary>起動時の処理</summary>
    Private Sub frm_AreaSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Dim i As Integer
        Dim wYear_String As String
        Dim wMDate_String As String
        Dim wArea1_String As String
        Dim wArea2_String As String
        Dim wArea3_String As String
        Dim wArea4_String As String
        Dim wVal1_String As String
        Dim wVal2_String As String
        Dim wVal3_String As String
        Dim wVal4_String As String
        Dim wVal5_String As String
        Dim wNendo As Integer

        '///フォーム表示
        Me.Visible = True
        ' Setting TopMost on and then off, with DoEvents in between, raises the new form above
        ' other windows once and lets it paint. Afterwards other windows can cover it again.
        Me.Show()
        Me.TopMost = True
        System.Windows.Forms.Application.DoEvents()
        Me.ShowInTaskbar = True
        Me.Text = mocComParameter.gVersion_String & " [範囲指定 抽出変換]"
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.TopMost = False
        System.Windows.Forms.Application.DoEvents()

        '///コンボボックスの初期化
        Me.txtSubFile.Items.Clear()
        Me.txtSubFile.Items.Add("ZENVALOR")
        Me.txtSubFile.Items.Add("SW2")
        Me.txtSubFile.Items.Add("SW3")
        Me.txtSubFile.Items.Add("CSV")
        Me.txtSubFile.SelectedIndex = 0

        '///世界測地系[地理院JGD2000座標値]チェックセット
        Me.chkJapan2World.Checked = True

        '///日付コンボボックスの初期化
        wNendo = CInt(String.Format("{0:yyyy}", DateTime.Now))
        '///開始
        Me.cmbSt1.Items.Clear()
        Me.cmbSt2.Items.Clear()
        Me.cmbSt3.Items.Clear()
        '///終了
        Me.cmbEd1.Items.Clear()
        Me.cmbEd2.Items.Clear()
        Me.cmbEd3.Items.Clear()
        ' Adds years from the current year downwards, newest first, so index 0 is the current
        ' year. The Exit For stops after 1988 is added, and the 0 To 50 bound caps the list at 51
        ' entries.
        For i = 0 To 50
            Me.cmbSt1.Items.Add((wNendo - i).ToString.Trim())
            Me.cmbEd1.Items.Add((wNendo - i).ToString.Trim())
            '///1988年まで入れる
            If wNendo - i <= 1988 Then Exit For
        Next i
        Me.cmbSt1.SelectedIndex = 0
        Me.cmbEd1.SelectedIndex = 0
        '///
        For i = 1 To 12
            ' The "{0,2:#0}" format pads to two characters with a space, and Trim removes it
            ' again, so 5 becomes "5". The day list always runs 1 to 31 whatever month is chosen.
            Me.cmbSt2.Items.Add(String.Format("{0,2:#0}", i).Trim())
            Me.cmbEd2.Items.Add(String.Format("{0,2:#0}", i).Trim())
        Next i
        Me.cmbSt2.SelectedIndex = 0
        Me.cmbEd2.SelectedIndex = 0
        '///
        For i = 1 To 31
            Me.cmbSt3.Items.Add(String.Format("{0,2:#0}", i).Trim())
            Me.cmbEd3.Items.Add(String.Format("{0,2:#0}", i).Trim())
        Next i
        Me.cmbSt3.SelectedIndex = 0
        Me.cmbEd3.SelectedIndex = 0
        '///開始日
        mocComParameter.gDATA_DateSt = CDate(Me.cmbSt1.Text.Trim() & "/" & Me.cmbSt2.Text.Trim() & "/" & Me.cmbSt3.Text.Trim() & " 00:00:00")
        '///最終日
        mocComParameter.gDATA_DateEd = CDate(Me.cmbEd1.Text.Trim() & "/" & Me.cmbEd2.Text.Trim() & "/" & Me.cmbEd3.Text.Trim() & " 00:00:00")

        '///全範囲
        Me.chkAllArea.Checked = True
        '///
        Me.txtIdoSt.Text = "*"
        Me.txtIdoEd.Text = "*"
        Me.txtKeidoSt.Text = "*"
        Me.txtKeidoEd.Text = "*"

        '///全てクリア
        Me.cmbOutType.Items.Clear()
        '///
        Me.cmbOutType.Items.Add("緯度経度マトリックス(日付_時間.CSV)")                  '0
        Me.cmbOutType.Items.Add("指定範囲の時系列")                                    '1
        Me.cmbOutType.Items.Add("基準地域１次メッシュ単位[80KmX80Km]時系列(緯度x経度.CSV)")   '2
        Me.cmbOutType.SelectedIndex = 0

        '/独自メッシュ
        Me.txtDIdo.Visible = False
        Me.txtDKeido.Visible = False
        Me.lblIdo.Visible = False
        Me.lblKeido.Visible = False

        '///
        Me.chkStop.Checked = False
        Me.chkStop.Visible = False                                          '///中断フラグ

        '///initial Message
        Me.lblMsg02.Text = String.Format("処理時間は00秒です。")
        Me.lblMsg03.Text = String.Format("1日分の処理時間は00秒です。")

        ' pSubFileName is still "" here, so this clears the text. The INI value replaces it a few
        ' lines down.
        Me.txtSubFile.Text = Me.pSubFileName.Trim()  'サブフォルダ
        Me.toolLblMsg1.Text = ""

        Me.txtDir2.Text = mocComParameter.DEF_OUTPUT_DIR.Trim                                '出力保存ディレクトリ

        If mocComParameter.gVersion_Demo = True Then
            Me.GroupBox3.Text = "SWTファイル指定(お試し版はディレクトリ指定ができません。1月1日のみです。)"
        End If
        '/
        wYear_String = ""
        wMDate_String = ""
        wArea1_String = ""
        wArea2_String = ""
        wArea3_String = ""
        wArea4_String = ""
        wVal1_String = ""
        wVal2_String = ""
        wVal3_String = ""
        wVal4_String = ""
        wVal5_String = ""
        '///初期値を設定する
        Me.IniFile.ReadIniSystem_Key(wYear_String, wMDate_String, wArea1_String, wArea2_String, wArea3_String)
        Me.txtDir.Text = wYear_String.Trim()                                   'ルートパス
        Me.pSelectedPath = wYear_String.Trim()                                  '
        Me.txtSubFile.Text = wMDate_String.Trim()                                      'サブフォルダファイル名
        Me.txtDir2.Text = wArea1_String.Trim()                                 '出力保存パス
        mocComParameter.DEF_OUTPUT_DIR = wArea1_String.Trim()            '出力ファイルパス
        ' An empty or non-numeric value makes CInt throw. A number with no matching item, such as
        ' "5", makes SelectedIndex throw. Either way the first output type is used.
        Try
            Me.cmbOutType.SelectedIndex = CInt(wArea2_String)       '出力形式
        Catch ex As Exception
            Me.cmbOutType.SelectedIndex = 0
        End Try
        ' These are separate check boxes, so "1" or "2" adds a second checked box next to
        ' chkSaveNoDir rather than replacing it. Any other value leaves only chkSaveNoDir checked.
        Me.chkSaveNoDir.Checked = True       '///デフォルト
        If wArea3_String.Trim() = "1" Then
            Me.chkSaveIdoDir.Checked = True            '///緯度別　デフォルト
        ElseIf wArea3_String.Trim() = "2" Then
            Me.chkSaveKeidoDir.Checked = True           '///経度別
        End If
        '///初期値を設定する
        Me.IniFile.ReadIniData_Key(wYear_String, wMDate_String, wArea1_String, wArea2_String, wArea3_String, wVal1_String, wVal2_String, wVal3_String, wVal4_String, wArea4_String, wVal5_String)
        '///
        Me.txtDIdo.Text = wYear_String.Trim()
        ' A missing mesh size falls back to "80", matching the 80Km mesh wording in the
        ' output-type list.
        If Me.txtDIdo.Text.Trim() = "" Then Me.txtDIdo.Text = "80"
        '///
        Me.txtDKeido.Text = wMDate_String.Trim()
        If Me.txtDKeido.Text.Trim() = "" Then Me.txtDKeido.Text = "80"
        '///
        If wArea1_String.Trim() = "0" Then Me.chkJapan2World.Checked = False Else Me.chkJapan2World.Checked = True '日本測地系を世界測地系(JGD2000)に変換 1=on 0=off 
        '///
        If wArea2_String.Trim() = "1" Then Me.chkDelFlag.Checked = True Else Me.chkDelFlag.Checked = False
        '///
        Try
            ' If the stored start date cannot be parsed, CDate throws and the first item is
            ' selected. Each of the three parts has its own Try, so year, month and day fall back
            ' one by one.
            Me.cmbSt1.Text = String.Format("{0:yyyy}", CDate(wArea3_String)).Trim()
        Catch ex As Exception
            Me.cmbSt1.SelectedIndex = 0
        End Try
        Try
            ' "MM" gives a padded month such as "03", and CInt turns it into "3" to match the
            ' unpadded list items.
            Me.cmbSt2.Text = CInt(String.Format("{0:MM}", CDate(wArea3_String)).Trim()).ToString.Trim()
        Catch ex As Exception
            Me.cmbSt2.SelectedIndex = 0
        End Try
        Try
            Me.cmbSt3.Text = CInt(String.Format("{0:dd}", CDate(wArea3_String)).Trim()).ToString.Trim()
        Catch ex As Exception
            Me.cmbSt3.SelectedIndex = 0
        End Try
        '///
        Try
            ' The end date is split the same way as the start date, from wVal1_String, with the
            ' same first-item fallback.
            Me.cmbEd1.Text = String.Format("{0:yyyy}", CDate(wVal1_String)).Trim()
        Catch ex As Exception
            Me.cmbEd1.SelectedIndex = 0
        End Try
        Try
            Me.cmbEd2.Text = CInt(String.Format("{0:MM}", CDate(wVal1_String)).Trim()).ToString.Trim()
        Catch ex As Exception
            Me.cmbEd2.SelectedIndex = 0
        End Try
        Try
            Me.cmbEd3.Text = CInt(String.Format("{0:dd}", CDate(wVal1_String)).Trim()).ToString.Trim()
        Catch ex As Exception
            Me.cmbEd3.SelectedIndex = 0
        End Try
        '///
        If wVal2_String.Trim() = "1" Then Me.chkAllArea.Checked = True Else Me.chkAllArea.Checked = False
        '///
        Me.txtIdoSt.Text = wVal3_String.Trim()
        Me.txtIdoEd.Text = wVal4_String.Trim()
        Me.txtKeidoSt.Text = wArea4_String.Trim()
        Me.txtKeidoEd.Text = wVal5_String.Trim()

        If mocComParameter.gVersion_Demo = True Then
            Me.toolLblMsg1.Text = "ファイルを指定してください。"
        Else
            Me.toolLblMsg1.Text = "ディレクトリを指定してください。"
        End If
        '///カウンター表示
        Me.txtIdoCnt.Text = ""
        Me.txtKeidoCnt.Text = ""
        '///
        Me.GroupBox1.Enabled = False
        Me.GroupBox2.Enabled = False
        Me.GroupBox4.Enabled = False
        '///
        Me.btnGo.Enabled = False

    End Sub

End Class
