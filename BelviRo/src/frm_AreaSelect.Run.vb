' Runs the extract-and-convert job when the Go button is clicked. It checks the form, copies every
' setting into shared globals, and shows a confirmation dialog before anything is written. After
' the user confirms, it saves the settings through IniFile and finds the start and end files in
' pRAP_Files by the date held in each file name. It can also delete the existing CSVs in the
' output directory. Each file in that index range is read once per time index into a CSV in the
' output directory, passed to the Get_Area_RainData routine chosen by output type and directory
' layout, then moved or deleted. An optional time-series pass on TEMP.CSV follows, and every exit
' after the controls are disabled re-enables them.
Imports System.IO

Partial Public Class frm_AreaSelect
    Inherits System.Windows.Forms.Form

    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click

        ' pSubFileName is taken before any check, so it changes even when validation below ends
        ' the handler.
        pSubFileName = txtSubFile.Text.Trim

        ' pRAP_Files and pRAP_FilesCnt must already be filled before the click; with no files the
        ' handler stops before any control is disabled.
        If pRAP_FilesCnt < 1 Then
            MessageBox.Show("変換ファイルが見つかりません。", "抽出変換処理", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If txtDir.Text.Trim = "" Then
            MessageBox.Show("変換元の指定が間違っています。", "抽出変換処理", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' In demo mode txtDir must name one existing file; otherwise it must name an existing
        ' directory.
        If gVersion_Demo = True Then
            If File.Exists(txtDir.Text.Trim) = False Then
                MessageBox.Show("変換ファイルが見つかりません。", "抽出変換処理", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Else
            If Directory.Exists(txtDir.Text.Trim) = False Then
                MessageBox.Show("変換ディレクトリが見つかりません。", "抽出変換処理", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If


        ' The timing labels are reset, and DoEvents lets them repaint before the long blocking
        ' work starts.
        lblMsg02.Text = String.Format("処理時間は00秒です。")
        lblMsg03.Text = String.Format("1日分の処理時間は00秒です。")
        Application.DoEvents()

        gJapan2World = chkJapan2World.Checked
        pSavePath = txtDir2.Text.Trim

        ' Disabling these six controls blocks a second run while this one is active; each later
        ' exit path turns the same six back on.
        GroupBox3.Enabled = False
        GroupBox4.Enabled = False
        GroupBox1.Enabled = False
        GroupBox2.Enabled = False
        btnGo.Enabled = False
        Button4.Enabled = False

        ' Counts how many of the four coordinate boxes parse as numbers (0 to 4). Only 0 is tested
        ' later, where together with output type 0 it skips the area extraction.
        Dim Area_Select_Flag As Integer
        Area_Select_Flag = 0

        ' Text that CDbl rejects (empty or non-numeric) leaves the sentinel -9999, which is
        ' replaced by the grid extent before Get_Ido_Keido_Counts is called.
        Try
            pIdoSt = CDbl(txtIdoSt.Text)
            Area_Select_Flag += 1
        Catch ex As Exception
            pIdoSt = -9999
        End Try

        Try
            pIdoEd = CDbl(txtIdoEd.Text)
            Area_Select_Flag += 1
        Catch ex As Exception
            pIdoEd = -9999
        End Try

        Try
            pKeidoSt = CDbl(txtKeidoSt.Text)
            Area_Select_Flag += 1
        Catch ex As Exception
            pKeidoSt = -9999
        End Try

        Try
            pKeidoEd = CDbl(txtKeidoEd.Text)
            Area_Select_Flag += 1
        Catch ex As Exception
            pKeidoEd = -9999
        End Try


        ' DEF_OUTPUT_DIR and pSavePath both hold the trimmed output directory text.
        DEF_OUTPUT_DIR = txtDir2.Text.Trim

        gOutPut_Type = cmbOutType.SelectedIndex

        ' Grid counts are read only for output type 2; text that is not an integer falls back to
        ' 80. Other output types leave gDIdoCnt and gDKeidoCnt as they were.
        If gOutPut_Type = 2 Then
            Try
                gDIdoCnt = CInt(txtDIdo.Text)
            Catch ex As Exception
                gDIdoCnt = 80
            End Try

            Try
                gDKeidoCnt = CInt(txtDKeido.Text)
            Catch ex As Exception
                gDKeidoCnt = 80
            End Try
        End If


        Application.DoEvents()


        ' The dialog is created here, but every glbl value below is assigned before ShowDialog is
        ' called.
        Dim frmKakunin As Form

        frmKakunin = New frm_Kakunin

        glblSubFile = txtSubFile.Text.Trim

        glblDir = txtDir.Text.Trim
        glblDir2 = txtDir2.Text.Trim
        glblOutType = cmbOutType.Text.Trim
        glblOutTypeIdx = cmbOutType.SelectedIndex

        ' The checks run in order, so chkSaveNoDir overrides the other two and the keido box beats
        ' the ido box. For example, ido and keido checked with no-dir unchecked gives 2.
        glblOutTimeDirType = 0
        If chkSaveIdoDir.Checked = True Then glblOutTimeDirType = 1
        If chkSaveKeidoDir.Checked = True Then glblOutTimeDirType = 2
        If chkSaveNoDir.Checked = True Then glblOutTimeDirType = 0

        glblDIdo = txtDIdo.Text.Trim
        glblDKeido = txtDKeido.Text.Trim

        ' glblJapan2World and glblDelFlag hold the checkbox captions, while the matching Idx
        ' fields hold the checked state as 1 or 0.
        glblJapan2World = chkJapan2World.Text.Trim
        If chkJapan2World.Checked = True Then
            glblJapan2WorldIdx = 1
        Else
            glblJapan2WorldIdx = 0
        End If

        glblDelFlag = chkDelFlag.Text.Trim
        If chkDelFlag.Checked = True Then
            glblDelFlagIdx = 1
        Else
            glblDelFlagIdx = 0
        End If

        Try
            ' CDate joins the three combo texts as year/month/day, so "2021", "3", "5" becomes
            ' "2021/03/05". An invalid date throws; the handler then restores the controls,
            ' focuses the day combo and exits.
            glblDateSt = CDate(cmbSt1.Text.Trim & "/" & cmbSt2.Text.Trim & "/" & cmbSt3.Text.Trim).ToString("yyyy/MM/dd")
        Catch ex As Exception
            MessageBox.Show("「開始年月日」が正しく設定されておりません。", "開始日付の確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            GroupBox3.Enabled = True
            GroupBox4.Enabled = True
            GroupBox1.Enabled = True
            GroupBox2.Enabled = True
            btnGo.Enabled = True
            Button4.Enabled = True
            cmbSt3.Focus()
            Exit Sub
        End Try

        Try
            glblDateEd = CDate(cmbEd1.Text.Trim & "/" & cmbEd2.Text.Trim & "/" & cmbEd3.Text.Trim).ToString("yyyy/MM/dd")
        Catch ex As Exception
            MessageBox.Show("「終了年月日」が正しく設定されておりません。", "終了日付の確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            GroupBox3.Enabled = True
            GroupBox4.Enabled = True
            GroupBox1.Enabled = True
            GroupBox2.Enabled = True
            btnGo.Enabled = True
            Button4.Enabled = True
            cmbEd3.Focus()
            Exit Sub
        End Try

        Dim strDelMsg As String
        ' Yes sets gSAVE_DirCSV_KillFlag, and every CSV in the output directory is then deleted
        ' just before the main loop. No lets the output routines append to files that already
        ' exist.
        strDelMsg = "[" & txtDir2.Text.Trim & "]ディレクトリ内のCSVファイルをすべて削除してよろしいですか？" & vbCrLf & vbCrLf
        strDelMsg &= "([は　い]：すべてのCSVファイルを削除して新規ファイルを作成します。" & vbCrLf
        strDelMsg &= "([いいえ]：ファイルが存在した場合は「追加書き」されます。ファイルが存在しない場合は新規作成されます。"

        If MessageBox.Show(strDelMsg, "削除選択", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            gSAVE_DirCSV_KillFlag = True
        Else
            gSAVE_DirCSV_KillFlag = False
        End If

        ' The raw box text is kept even when parsing failed and the sentinel was used.
        glblIdoSt = txtIdoSt.Text.Trim
        glblIdoEd = txtIdoEd.Text.Trim
        glblKeidoSt = txtKeidoSt.Text.Trim
        glblKeidoEd = txtKeidoEd.Text.Trim

        Application.DoEvents()
        ' Each sentinel becomes the grid edge, start gIdo_STart and end start + step × (count −
        ' 1). For example, start 20, step 0.5 and count 5 give an end of 22. txtIdoCnt and
        ' txtKeidoCnt are read after Get_Ido_Keido_Counts returns.
        If pIdoSt = -9999 Then pIdoSt = gIdo_STart
        If pIdoEd = -9999 Then pIdoEd = gIdo_STart + (gIdo_Dt * (gIdo_Cnt - 1))
        If pKeidoSt = -9999 Then pKeidoSt = gKeido_STart
        If pKeidoEd = -9999 Then pKeidoEd = gKeido_STart + (gKeido_Dt * (gKeido_Cnt - 1))
        Application.DoEvents()
        Get_Ido_Keido_Counts(pIdoSt, pKeidoSt, pIdoEd, pKeidoEd)

        gtxtIdoCnt = txtIdoCnt.Text.Trim
        gtxtKeidoCnt = txtKeidoCnt.Text.Trim

        Application.DoEvents()
        ' The form's position is stored in gLocationXY just before the modal dialog opens.
        gLocationXY = Me.Location
        frmKakunin.ShowDialog()

        ' gOk_CancelFlag is read after the dialog closes. False means nothing is saved to the ini
        ' file and no file is processed; the stop checkbox is also cleared and hidden.
        If gOk_CancelFlag = False Then

            GroupBox3.Enabled = True
            GroupBox4.Enabled = True
            GroupBox1.Enabled = True
            GroupBox2.Enabled = True
            btnGo.Enabled = True
            Button4.Enabled = True
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            frmKakunin.Dispose()
            chkStop.Checked = False
            chkStop.Visible = False
            Exit Sub
        End If

        ' The dialog is disposed on both the cancel path and the continue path.
        frmKakunin.Dispose()

        Dim AreaSelect As String = ""
        Dim OUTType As String = ""
        Dim SAVE_Time_Dir_Flag As String = ""
        Dim JapanWorld As String = ""
        Dim DeleteFlag As String = ""

        Dim DataSt, DataEd As String
        Dim DataSt1, DataEd1 As String
        Dim DataSt2, DataEd2 As String
        Dim DataSt3, DataEd3 As String

        ''２．地域選択
        OUTType = CStr(cmbOutType.SelectedIndex)
        ' Unlike glblOutTimeDirType, this flag ignores the no-dir checkbox; keido still wins over
        ' ido.
        SAVE_Time_Dir_Flag = "0"
        If chkSaveIdoDir.Checked = True Then SAVE_Time_Dir_Flag = "1"
        If chkSaveKeidoDir.Checked = True Then SAVE_Time_Dir_Flag = "2"
        ' Settings reach the ini file only after confirmation, so a cancelled run leaves the
        ' stored settings unchanged.
        IniFile.WriteIniSystem_Key(txtDir.Text, txtSubFile.Text, txtDir2.Text, OUTType, SAVE_Time_Dir_Flag)
        ''２－２．抽出日設定
        JapanWorld = "0" : If chkJapan2World.Checked = True Then JapanWorld = "1"
        ' Flags are stored as "0"/"1" strings. Dates are stored as the raw combo texts joined by
        ' slashes, not in the normalized glblDateSt form.
        DeleteFlag = "0" : If chkDelFlag.Checked = True Then DeleteFlag = "1"
        DataSt1 = cmbSt1.Text.Trim
        DataSt2 = cmbSt2.Text.Trim
        DataSt3 = cmbSt3.Text.Trim
        DataSt = DataSt1 & "/" & DataSt2 & "/" & DataSt3
        DataEd1 = cmbEd1.Text.Trim
        DataEd2 = cmbEd2.Text.Trim
        DataEd3 = cmbEd3.Text.Trim
        DataEd = DataEd1 & "/" & DataEd2 & "/" & DataEd3
        AreaSelect = "0" : If chkAllArea.Checked = True Then AreaSelect = "1"

        IniFile.WriteIniData_Key(txtDIdo.Text, txtDKeido.Text, JapanWorld, DeleteFlag, DataSt, DataEd, AreaSelect, txtIdoSt.Text, txtIdoEd.Text, txtKeidoSt.Text, txtKeidoEd.Text)

        '処理　開始

        chkStop.Visible = True
        ' chkStop is shown and cleared so a stop can be requested; it is polled before each file
        ' and after each time index.
        chkStop.Checked = False
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        Dim i1 As Integer
        Dim stData_File_Name As String
        Dim stData_File_Name_Year As String
        Dim stData_File_Name_Month As String

        Dim strSaveFile As String
        Dim stBuff As String
        Dim stReadFile As String
        Dim stDirType As String

        Dim RAP_FilesIdx As Integer
        Dim RAP_FilesIdxSt As Integer
        Dim TimeIdxCnt As Integer
        Dim stData_File_Name_Day As String
        Dim JikeiretsuFilesCnt As Integer
        Dim OutPutType As Integer

        Dim dDateSt As Date
        Dim dDateEd As Date
        Dim dDateFile As Date

        ' TimeIdxCnt is not reset for each file, so a file whose extension matches none of the
        ' four formats keeps the previous file's count.
        TimeIdxCnt = 0
        OutPutType = gOutPut_Type

        ' Progress reads "[timestamp] ( done / total )"; the total here is the whole file list
        ' until the range is known.
        lblMsg01.Text = "[0000/00/00 00:00:00]  ( 0/ " & pRAP_FilesCnt.ToString & " )"
        ' startTime is reset for each file and startTime1 for each time index, so these first
        ' spans are overwritten before they are shown.
        Dim startTime As DateTime = DateTime.Now
        Dim Span1 As TimeSpan = DateTime.Now - startTime
        Dim startTime1 As DateTime = DateTime.Now
        Dim Span11 As TimeSpan = DateTime.Now - startTime1

        DataSt1 = cmbSt1.Text.Trim
        DataSt2 = cmbSt2.Text.Trim
        DataSt3 = cmbSt3.Text.Trim
        ' The dates are parsed again with midnight added so they compare exactly with file-name
        ' dates built the same way. The same texts already passed CDate above, so these calls
        ' succeed.
        dDateSt = CDate(DataSt1 & "/" & DataSt2 & "/" & DataSt3 & " 00:00:00")
        DataEd1 = cmbEd1.Text.Trim
        DataEd2 = cmbEd2.Text.Trim
        DataEd3 = cmbEd3.Text.Trim
        dDateEd = CDate(DataEd1 & "/" & DataEd2 & "/" & DataEd3 & " 00:00:00")

        RAP_FilesIdxSt = 0

        ' Finds the first file whose name date equals the start date. The range is taken by index,
        ' so file names must be in date order. With no match RAP_FilesIdxSt stays 0 and processing
        ' starts at the first file. An unrecognized extension ends the scan early, and a file whose
        ' name holds no date is passed over (here and in the end-date scan).
        For i1 = 0 To pRAP_FilesCnt - 1
            ' The format is chosen by searching the full path in pRAP_Files, while the date comes
            ' from stData_File_Name. The IndexOf checks match only the all-lowercase or
            ' all-uppercase spelling of each extension.
            stData_File_Name = Get_File_Name_Without(pRAP_Files(i1))
            Try
                If pRAP_Files(i1).IndexOf(".zenvalor") > 0 Or _
                                    pRAP_Files(i1).IndexOf(".ZENVALOR") > 0 Then
                    ' For zenvalor/sw2/sw3 names the first character is not part of the date. Chars 1-4 are
                    ' the year, char 5 is the month (A, B, C for 10 to 12) and chars 6-7 are the day,
                    ' e.g. "X2021C05" gives 2021/12/05. A name shorter than 8 characters makes
                    ' Substring throw, and the file is passed over.
                    stData_File_Name_Year = stData_File_Name.Substring(1, 4)
                    stData_File_Name_Month = stData_File_Name.Substring(5, 1)
                    If stData_File_Name_Month.Trim = "A" Then stData_File_Name_Month = "10"
                    If stData_File_Name_Month.Trim = "B" Then stData_File_Name_Month = "11"
                    If stData_File_Name_Month.Trim = "C" Then stData_File_Name_Month = "12"
                    stData_File_Name_Day = stData_File_Name.Substring(6, 2)
                ElseIf pRAP_Files(i1).IndexOf(".sw2") > 0 Or _
                                    pRAP_Files(i1).IndexOf(".SW2") > 0 Then
                    stData_File_Name_Year = stData_File_Name.Substring(1, 4)
                    stData_File_Name_Month = stData_File_Name.Substring(5, 1)
                    If stData_File_Name_Month.Trim = "A" Then stData_File_Name_Month = "10"
                    If stData_File_Name_Month.Trim = "B" Then stData_File_Name_Month = "11"
                    If stData_File_Name_Month.Trim = "C" Then stData_File_Name_Month = "12"
                    stData_File_Name_Day = stData_File_Name.Substring(6, 2)
                ElseIf pRAP_Files(i1).IndexOf(".sw3") > 0 Or _
                                    pRAP_Files(i1).IndexOf(".SW3") > 0 Then
                    stData_File_Name_Year = stData_File_Name.Substring(1, 4)
                    stData_File_Name_Month = stData_File_Name.Substring(5, 1)
                    If stData_File_Name_Month.Trim = "A" Then stData_File_Name_Month = "10"
                    If stData_File_Name_Month.Trim = "B" Then stData_File_Name_Month = "11"
                    If stData_File_Name_Month.Trim = "C" Then stData_File_Name_Month = "12"
                    stData_File_Name_Day = stData_File_Name.Substring(6, 2)
                ElseIf pRAP_Files(i1).IndexOf(".csv") > 0 Or _
                                    pRAP_Files(i1).IndexOf(".CSV") > 0 Then
                    ' CSV names start with the date as yyyyMMdd, so "20211205..." gives
                    ' 2021/12/05.
                    stData_File_Name_Year = stData_File_Name.Substring(0, 4)
                    stData_File_Name_Month = stData_File_Name.Substring(4, 2)
                    stData_File_Name_Day = stData_File_Name.Substring(6, 2)
                Else
                    stData_File_Name_Year = ""
                    stData_File_Name_Month = ""
                    stData_File_Name_Day = ""
                    Exit For
                End If

                dDateFile = CDate(stData_File_Name_Year.Trim & "/" & stData_File_Name_Month.Trim & "/" & stData_File_Name_Day.Trim & " 00:00:00")
            Catch ex As Exception
                Continue For
            End Try

            ' Both sides are built at midnight, so the comparison matches only when year, month
            ' and day are all equal.
            If dDateSt = dDateFile Then
                RAP_FilesIdxSt = i1
                Exit For
            End If
        Next

        ' There is no Exit For here, so when several files share the end date the last one wins.
        ' With no match RAP_FilesIdx stays 0, and if it is below RAP_FilesIdxSt the main loop does not
        ' run.
        RAP_FilesIdx = 0
        For i1 = 0 To pRAP_FilesCnt - 1
            stData_File_Name = Get_File_Name_Without(pRAP_Files(i1))
            Try
                If pRAP_Files(i1).IndexOf(".zenvalor") > 0 Or _
                                    pRAP_Files(i1).IndexOf(".ZENVALOR") > 0 Then
                    stData_File_Name_Year = stData_File_Name.Substring(1, 4)
                    stData_File_Name_Month = stData_File_Name.Substring(5, 1)
                    If stData_File_Name_Month.Trim = "A" Then stData_File_Name_Month = "10"
                    If stData_File_Name_Month.Trim = "B" Then stData_File_Name_Month = "11"
                    If stData_File_Name_Month.Trim = "C" Then stData_File_Name_Month = "12"
                    stData_File_Name_Day = stData_File_Name.Substring(6, 2)
                ElseIf pRAP_Files(i1).IndexOf(".sw2") > 0 Or _
                                    pRAP_Files(i1).IndexOf(".SW2") > 0 Then
                    stData_File_Name_Year = stData_File_Name.Substring(1, 4)
                    stData_File_Name_Month = stData_File_Name.Substring(5, 1)
                    If stData_File_Name_Month.Trim = "A" Then stData_File_Name_Month = "10"
                    If stData_File_Name_Month.Trim = "B" Then stData_File_Name_Month = "11"
                    If stData_File_Name_Month.Trim = "C" Then stData_File_Name_Month = "12"
                    stData_File_Name_Day = stData_File_Name.Substring(6, 2)
                ElseIf pRAP_Files(i1).IndexOf(".sw3") > 0 Or _
                                    pRAP_Files(i1).IndexOf(".SW3") > 0 Then
                    stData_File_Name_Year = stData_File_Name.Substring(1, 4)
                    stData_File_Name_Month = stData_File_Name.Substring(5, 1)
                    If stData_File_Name_Month.Trim = "A" Then stData_File_Name_Month = "10"
                    If stData_File_Name_Month.Trim = "B" Then stData_File_Name_Month = "11"
                    If stData_File_Name_Month.Trim = "C" Then stData_File_Name_Month = "12"
                    stData_File_Name_Day = stData_File_Name.Substring(6, 2)
                ElseIf pRAP_Files(i1).IndexOf(".csv") > 0 Or _
                                    pRAP_Files(i1).IndexOf(".CSV") > 0 Then
                    stData_File_Name_Year = stData_File_Name.Substring(0, 4)
                    stData_File_Name_Month = stData_File_Name.Substring(4, 2)
                    stData_File_Name_Day = stData_File_Name.Substring(6, 2)
                Else
                    stData_File_Name_Year = ""
                    stData_File_Name_Month = ""
                    stData_File_Name_Day = ""
                    Exit For
                End If
                dDateFile = CDate(stData_File_Name_Year.Trim & "/" & stData_File_Name_Month.Trim & "/" & stData_File_Name_Day.Trim & " 00:00:00")
            Catch ex As Exception
                Continue For
            End Try

            If dDateEd = dDateFile Then
                RAP_FilesIdx = i1
            End If
        Next

        ' The optional deletion runs after both scans and before any output is written.
        toolLblMsg1.Text = "抽出変換開始中．．．．"

        If gSAVE_DirCSV_KillFlag = True Then
            lblMsg03.Text = "変換先ディレクトリのファイル(csv)削除中."
            Delete_FileAll(pSavePath, "*.CSV")
        End If
        lblMsg03.Text = ""
        ' The shared stop flag is cleared before the main loop starts.
        gEXEC_Stop_Flag = False

        Dim DirAdd As Integer
        ' DirAdd becomes 1 when the user confirms a stop. DayCnt counts the files handled and
        ' feeds the progress text.
        Dim DayCnt As Integer

        DirAdd = 0
        DayCnt = 0

        ' The range is inclusive. A start of 3 and an end of 9 process seven files, and progress
        ' shows "/ 7".
        For i1 = RAP_FilesIdxSt To RAP_FilesIdx
            ' Checked before each file. Yes leaves the outer loop with DirAdd = 1; No clears both
            ' stop flags and continues.
            If chkStop.Checked = True Then
                Me.TopMost = False
                Application.DoEvents()
                If MessageBox.Show("中止してよろしいですか？", "中止確認", _
                MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    DirAdd = 1
                    Exit For
                Else
                    gEXEC_Stop_Flag = False
                    chkStop.Checked = False
                End If
            End If

            startTime = DateTime.Now

            If pRAP_Files(i1).IndexOf(".zenvalor") > 0 Or _
                        pRAP_Files(i1).IndexOf(".ZENVALOR") > 0 Then
                ' For the three binary formats the number of time indexes comes from the file; CSV
                ' input always has exactly one.
                TimeIdxCnt = Get_TimeIndex_MaxCount(pRAP_Files(i1))
            ElseIf pRAP_Files(i1).IndexOf(".sw2") > 0 Or _
                        pRAP_Files(i1).IndexOf(".SW2") > 0 Then
                TimeIdxCnt = Get_TimeIndex_MaxCount(pRAP_Files(i1))
            ElseIf pRAP_Files(i1).IndexOf(".sw3") > 0 Or _
                    pRAP_Files(i1).IndexOf(".SW3") > 0 Then
                TimeIdxCnt = Get_TimeIndex_MaxCount(pRAP_Files(i1))
            ElseIf pRAP_Files(i1).IndexOf(".csv") > 0 Or _
                    pRAP_Files(i1).IndexOf(".CSV") > 0 Then
                TimeIdxCnt = 1
            End If

            ' A count of zero or less skips the inner work, but the file is still timed and
            ' counted.
            If TimeIdxCnt > 0 Then
                For JikeiretsuFilesCnt = 0 To TimeIdxCnt - 1
                    startTime1 = DateTime.Now
                    ' The output name is the input name without its extension plus ".CSV", placed
                    ' in pSavePath.
                    stBuff = Get_File_Name_Without(pRAP_Files(i1)) & ".CSV"

                    '沖縄判定
                    gOKINAWA_FLAG = 0
                    ' The flag is reset on every pass and becomes 1 only when the name starts with
                    ' an uppercase "O".
                    If stBuff.Substring(0, 1) = "O" Then gOKINAWA_FLAG = 1

                    toolLblMsg1.Text = stBuff & " (" & JikeiretsuFilesCnt.ToString & ") 抽出中．．．．" & Get_File_GetExtension(pRAP_Files(i1))
                    Application.DoEvents()

                    strSaveFile = pSavePath + "\" + stBuff
                    ' The output directory is created if it is missing.
                    If Directory.Exists(pSavePath) = False Then _
                        Directory.CreateDirectory(pSavePath)

                    If pRAP_Files(i1).IndexOf(".zenvalor") > 0 Or _
                            pRAP_Files(i1).IndexOf(".ZENVALOR") > 0 Then
                        ' Reads time index JikeiretsuFilesCnt into strSaveFile. A negative return
                        ' shows an error, and Exit For leaves only the time-index loop, so the
                        ' outer loop moves on to the next file.
                        pRtn = Read_RAP_DataFile(pRAP_Files(i1), strSaveFile, JikeiretsuFilesCnt, 0)
                        If pRtn < 0 Then
                            MessageBox.Show(".SWTファイルが見つかりません。", "SWTファイル読み込み処理", _
                                                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit For
                        End If
                        ' gRAP_DateTime is read after Read_RAP_DataFile returns, and the total is
                        ' the size of the chosen file range.
                        lblMsg01.Text = "[" & gRAP_DateTime & "] ( " & CStr(DayCnt + 1) & " / " & (RAP_FilesIdx - RAP_FilesIdxSt + 1).ToString & " )"
                        Application.DoEvents()

                        stReadFile = strSaveFile.Trim


                    ElseIf pRAP_Files(i1).IndexOf(".sw2") > 0 Or _
                            pRAP_Files(i1).IndexOf(".SW2") > 0 Then
                        pRtn = Read_RAP_DataFile(pRAP_Files(i1), strSaveFile, JikeiretsuFilesCnt, 0)
                        If pRtn < 0 Then
                            MessageBox.Show(".SW2ファイルが見つかりません。", "SW2ファイル読み込み処理", _
                                                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit For
                        End If
                        lblMsg01.Text = "[" & gRAP_DateTime & "] ( " & CStr(DayCnt + 1) & " / " & (RAP_FilesIdx - RAP_FilesIdxSt + 1).ToString & " )"
                        Application.DoEvents()

                        stReadFile = strSaveFile.Trim

                    ElseIf pRAP_Files(i1).IndexOf(".sw3") > 0 Or _
                           pRAP_Files(i1).IndexOf(".SW3") > 0 Then
                        pRtn = Read_RAP_DataFile(pRAP_Files(i1), strSaveFile, JikeiretsuFilesCnt, 0)
                        If pRtn < 0 Then
                            MessageBox.Show(".SW3ファイルが見つかりません。", "SW3ファイル読み込み処理", _
                                                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit For
                        End If
                        lblMsg01.Text = "[" & gRAP_DateTime & "] ( " & CStr(DayCnt + 1) & " / " & (RAP_FilesIdx - RAP_FilesIdxSt + 1).ToString & " )"
                        Application.DoEvents()

                        stReadFile = strSaveFile.Trim
                    ElseIf pRAP_Files(i1).IndexOf(".csv") > 0 Or _
                            pRAP_Files(i1).IndexOf(".CSV") > 0 Then
                        ' CSV input is read straight from the source path by FileRead_RAP_Data, so
                        ' strSaveFile points at the source until it is reset below.
                        lblMsg01.Text = "[" & Get_File_Name(strSaveFile) & "] ( " & CStr(DayCnt + 1) & " / " & (RAP_FilesIdx - RAP_FilesIdxSt + 1).ToString & " )"
                        toolLblMsg1.Text = stBuff & " 雨量データ 読み込み中．．．．"
                        Application.DoEvents()
                        stReadFile = ""
                        strSaveFile = pRAP_Files(i1).Trim
                        Application.DoEvents()
                        pRtn = FileRead_RAP_Data(strSaveFile, 0)

                        If pRtn < 0 Then
                            MessageBox.Show("ZENVALOR.CSVファイルが見つかりません。", "CSVファイル読み込み処理", _
                                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit For
                        End If

                    End If

                    If pRAP_Files(i1).IndexOf(".zenvalor") > 0 Or _
                            pRAP_Files(i1).IndexOf(".ZENVALOR") > 0 Then
                        ' Auto_CSVFile_ReName receives the CSV and code 1, 2 or 3, matching the
                        ' zenvalor, sw2 and sw3 branches.
                        pRtn = Auto_CSVFile_ReName(strSaveFile, 1)
                    ElseIf pRAP_Files(i1).IndexOf(".sw2") > 0 Or _
                            pRAP_Files(i1).IndexOf(".SW2") > 0 Then
                        pRtn = Auto_CSVFile_ReName(strSaveFile, 2)
                    ElseIf pRAP_Files(i1).IndexOf(".sw3") > 0 Or _
                           pRAP_Files(i1).IndexOf(".SW3") > 0 Then
                        pRtn = Auto_CSVFile_ReName(strSaveFile, 3)
                    ElseIf pRAP_Files(i1).IndexOf(".csv") > 0 Or _
                            pRAP_Files(i1).IndexOf(".CSV") > 0 Then
                        ' For CSV input strSaveFile goes back to the output-directory path, so the
                        ' extraction and the later move or delete act on that path and not on the
                        ' source file.
                        strSaveFile = pSavePath + "\" + stBuff
                    End If

                    '時系列データ　かつ　指定範囲選択したら
                    If Area_Select_Flag = 0 And gOutPut_Type = 0 Then

                    Else
                        ' Applies the same sentinel replacement as before the dialog, limited to
                        ' the first time index of the first file in the range.
                        If i1 = RAP_FilesIdxSt And JikeiretsuFilesCnt = 0 Then
                            If pIdoSt = -9999 Then pIdoSt = gIdo_STart
                            If pIdoEd = -9999 Then pIdoEd = gIdo_STart + (gIdo_Dt * (gIdo_Cnt - 1))
                            If pKeidoSt = -9999 Then pKeidoSt = gKeido_STart
                            If pKeidoEd = -9999 Then pKeidoEd = gKeido_STart + (gKeido_Dt * (gKeido_Cnt - 1))
                            Application.DoEvents()
                        End If

                        ' Built the same way as SAVE_Time_Dir_Flag: 0 by default, 1 for ido, 2 for
                        ' keido, with keido winning.
                        stDirType = "0"
                        If chkSaveIdoDir.Checked = True Then stDirType = "1"
                        If chkSaveKeidoDir.Checked = True Then stDirType = "2"
                        toolLblMsg1.Text = stBuff & " 抽出変換中．．．．"
                        Application.DoEvents()

                        ' Type 0 goes to RainData0, type 1 is split by directory type 0/1/2 into
                        ' 1A/1B/1C, and type 2 goes to RainData2. Any other index, such as −1 when
                        ' nothing is selected, calls none of them. All receive the same arguments.
                        If OutPutType = 0 Then
                            Get_Area_RainData0(strSaveFile, pIdoSt, pKeidoSt, pIdoEd, pKeidoEd, OutPutType, stDirType) '①日単位
                        ElseIf OutPutType = 1 And CDbl(stDirType) = 0 Then
                            Get_Area_RainData1A(strSaveFile, pIdoSt, pKeidoSt, pIdoEd, pKeidoEd, OutPutType, stDirType) '②時系列単位地域選択用1
                        ElseIf OutPutType = 1 And CDbl(stDirType) = 1 Then
                            Get_Area_RainData1B(strSaveFile, pIdoSt, pKeidoSt, pIdoEd, pKeidoEd, OutPutType, stDirType) '②時系列単位地域選択用1
                        ElseIf OutPutType = 1 And CDbl(stDirType) = 2 Then
                            Get_Area_RainData1C(strSaveFile, pIdoSt, pKeidoSt, pIdoEd, pKeidoEd, OutPutType, stDirType) '②時系列単位地域選択用1
                        ElseIf OutPutType = 2 Then
                            Get_Area_RainData2(strSaveFile, pIdoSt, pKeidoSt, pIdoEd, pKeidoEd, OutPutType, stDirType) '②時系列単位地域選択用1

                        End If

                        'ファイル削除
                        Try
                            ' The intermediate CSV is moved through Move_File_Data when chkDelFlag
                            ' is checked and deleted otherwise. Any exception is swallowed, so a
                            ' file that cannot be moved or deleted does not stop the run.
                            If chkDelFlag.Checked = True Then
                                Move_File_Data(strSaveFile)
                                Application.DoEvents()
                            Else
                                System.IO.File.Delete(strSaveFile)
                                Application.DoEvents()
                            End If
                        Catch ex As Exception

                        End Try
                    End If

                    ' Span11 covers only this time index, from reading to move or delete.
                    Span11 = DateTime.Now - startTime1
                    lblMsg02.Text = String.Format("処理時間は{0}秒です。", CInt(Span11.TotalSeconds))
                    Application.DoEvents()

                    ' Exit For here leaves only the time-index loop. chkStop stays checked, so the
                    ' outer loop asks again at the start of the next file.
                    If chkStop.Checked = True Then
                        Me.TopMost = False
                        Application.DoEvents()
                        If MessageBox.Show("中止してよろしいですか？", "中止確認", _
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                            DirAdd = 1
                            Exit For
                        Else
                            gEXEC_Stop_Flag = False
                            chkStop.Checked = False
                        End If
                    End If
                Next
            End If

            ' Span1 covers the whole file, and DayCnt advances once per file whether or not it had
            ' time indexes.
            Span1 = DateTime.Now - startTime
            DayCnt = DayCnt + 1
            lblMsg03.Text = String.Format("1日分の処理時間は{0}秒です。", CInt(Span1.TotalSeconds))
            Application.DoEvents()
        Next


        ' DirAdd is reset here, so the final message depends only on the stop check after the
        ' time-series step.
        DirAdd = 0
        DayCnt = 0

        '時系列データ　かつ　指定範囲選択したら
        If Area_Select_Flag = 0 And gOutPut_Type = 0 Then

        Else

            ' TEMP.CSV in the output directory is the input for the time-series routine.
            strSaveFile = pSavePath + "\" + "TEMP.CSV"

            ' After the loop, i1 holds one past the end index or the index where the loop was
            ' left. These defaults take the last grid coordinate from the XY arrays.
            If i1 = RAP_FilesIdxSt Then
                If pIdoSt = -9999 Then pIdoSt = gIdo_STart
                If pIdoEd = -9999 Then pIdoEd = gIdo_XYData(gIdo_Cnt - 1)
                If pKeidoSt = -9999 Then pKeidoSt = gKeido_STart
                If pKeidoEd = -9999 Then pKeidoEd = gKeido_XYData(gKeido_Cnt - 1)
                Application.DoEvents()
            End If

            stDirType = "0"
            If chkSaveIdoDir.Checked = True Then stDirType = "1"
            If chkSaveKeidoDir.Checked = True Then stDirType = "2"
            toolLblMsg1.Text = " 時系列CSV抽出変換中．．．．"
            Application.DoEvents()

            ' Only output type 1 with directory type 0 runs a time-series routine here; every
            ' other combination does nothing.
            If OutPutType = 0 Then
            ElseIf OutPutType = 1 And CDbl(stDirType) = 0 Then
                Get_Area_RainData1A_TIME(strSaveFile, pIdoSt, pKeidoSt, pIdoEd, pKeidoEd, OutPutType, stDirType) '②時系列単位地域選択用1

            End If
        End If
        Application.DoEvents()

        ' startTime was last set at the start of the final file, so this span covers that file
        ' plus the time-series step.
        Span1 = DateTime.Now - startTime
        lblMsg02.Text = String.Format("処理時間は{0}秒です。", CInt(Span1.TotalSeconds))
        Application.DoEvents()

        ' A final stop prompt; Yes marks the run as stopped for the message below.
        If chkStop.Checked = True Then
            Me.TopMost = False
            Application.DoEvents()
            If MessageBox.Show("中止してよろしいですか？", "中止確認", _
            MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                DirAdd = 1
            Else
                gEXEC_Stop_Flag = False
                chkStop.Checked = False
            End If
        End If
        Me.TopMost = False

        ' DirAdd 0 reports completion; 1 reports that the run was stopped.
        If DirAdd = 0 Then
            toolLblMsg1.Text = "抽出が完了しました。"
            MessageBox.Show("抽出変換が完了しました。", "抽出変換完了", _
            MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            toolLblMsg1.Text = "抽出が中止されました。"
            MessageBox.Show("抽出変換が中止されました。", "抽出変換中止", _
            MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If


        ' Cleanup runs on both outcomes: the stop flag is cleared, the six controls are
        ' re-enabled, chkStop is hidden and the cursor is restored.
        gEXEC_Stop_Flag = False

        lblMsg03.ForeColor = Color.Black
        lblMsg03.Text = ""
        GroupBox3.Enabled = True
        GroupBox4.Enabled = True
        GroupBox1.Enabled = True
        GroupBox2.Enabled = True
        btnGo.Enabled = True
        Button4.Enabled = True
        chkStop.Checked = False
        chkStop.Visible = False
        Me.Cursor = Cursors.Default
        Button4.Focus()
        Application.DoEvents()

    End Sub

End Class
