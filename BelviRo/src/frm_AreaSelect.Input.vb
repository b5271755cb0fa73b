' Handles the input-selection button on the area-selection form: it picks ZENVALOR, SW2, SW3 or
' CSV data, loads its grid through clsRapFile, and fills the area and date fields from the result.
' gVersion_Demo chooses the path. The trial path opens a single file and accepts only January 1
' data, checked once from the file name and again from the loaded contents. The other path picks a
' folder, gathers matching files from its subfolders, reads the first file for the grid extents,
' and takes the start and end dates from the names of the first and last files. Both paths leave
' the grid bounds and counts in clsRapFile, write the range and dates into mocComParameter,
' disable the controls while loading, and send errors to one outer Catch that reports a wrong file
' type.
Imports S2000
Imports AMDHSPD
Imports System.IO
Partial Public Class frm_AreaSelect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Click handler for the input button. pSubFileName is read first, before either path, because
    ''' both paths use it to choose the dialog filter, the reader and the name layout. The shared
    ''' arrays and counters pRAP_Files, pRAP_FilesCnt, pRAP_Folders and pRAP_FoldersCnt are rebuilt
    ''' on each click.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        '******************************
        'フォルダダイアログ(RAPデータファイル用)
        '******************************
        pSubFileName = Me.txtSubFile.Text.Trim()
        ' Everything below runs inside one Try. Any Substring, CInt, CDate or index exception that
        ' is not caught by the inner date Try ends in the Catch at the bottom, which resets the
        ' cursor and re-enables the file group and Button4.
        Try
            ' The trial build takes the single-file dialog branch, which always ends with Exit
            ' Sub. The full build takes the folder-scan branch in the Else.
            If gVersion_Demo = True Then
                Dim ofdZENVALORFile As OpenFileDialog
                Dim sNam As String
                Dim sYear As String
                Dim sMonth As String
                Dim sDay As String


                ofdZENVALORFile = New OpenFileDialog()

                ofdZENVALORFile.FileName = ""
                ' The dialog opens in the folder shown in txtDir. After a successful load that box
                ' holds the full file path, and after a trial rejection it holds the user folder
                ' read from the ini file.
                ofdZENVALORFile.InitialDirectory = txtDir.Text.Trim()

                ' Filter entries are in this order: ZENVALOR is index 1, SW2 is 2, SW3 is 3, CSV
                ' is 4, and all files is 5. The If chain below depends on that order, so
                ' reordering the filter string means renumbering the FilterIndex values too.
                ofdZENVALORFile.Filter = _
                    "SWTファイル(*.ZENVALOR;*.ZENVALOR)|*.zenvalor;*.zenvalor|SW2ファイル(*.SW2;*.SW2)|*.sw2;*.sw2|SW3ファイル(*.SW3;*.SW3)|*.sw3;*.sw3|CSVファイル(*.CSV;*.CSV)|*.csv;*.csv|すべてのファイル(*.*)|*.*"

                '[.名前]がコンボボックスで選択されていたものになるようにする
                If pSubFileName.Trim() = "ZENVALOR" Then
                    ' When pSubFileName matches none of the four types, FilterIndex keeps its
                    ' default of 1, so the ZENVALOR entry is preselected.
                    ofdZENVALORFile.FilterIndex = 1
                ElseIf pSubFileName.Trim() = "SW2" Then
                    ofdZENVALORFile.FilterIndex = 2
                ElseIf pSubFileName.Trim() = "SW3" Then
                    ofdZENVALORFile.FilterIndex = 3
                ElseIf pSubFileName.Trim() = "CSV" Then
                    ofdZENVALORFile.FilterIndex = 4
                End If

                'ダイアログタイトル
                ofdZENVALORFile.Title = "開くファイルを選択してください"
                'cdg.RestoreDirectory を True にすると、
                'ダイアログを閉じる前のカレントディレクトリを復元されます
                ofdZENVALORFile.RestoreDirectory = True
                ' ファイルが存在しないときに警告を表示します
                ofdZENVALORFile.CheckFileExists = True

                'パスが存在しないときに警告を表示します
                ofdZENVALORFile.CheckPathExists = True

                'ダイアログを表示する
                If ofdZENVALORFile.ShowDialog() = DialogResult.OK Then
                    'OKボタンがクリックされたとき、選択された中のファイル名の(拡張子なしの)部分を返す

                    sNam = clsRapFile.Get_File_Name_Without(ofdZENVALORFile.FileName.Trim())
                    ' This check repeats the outer gVersion_Demo test, so inside this branch the
                    ' date check below always runs.
                    If gVersion_Demo = True Then
                        If pSubFileName.Trim() = "ZENVALOR" Then
                            ' ZENVALOR, SW2 and SW3 base names are read by position. Character 0 is
                            ' skipped, characters 1-4 are the year, character 5 is the month as
                            ' one character, and characters 6-7 are the day. For example,
                            ' "R2003B05" gives year "2003", month "B" becoming "11", and day "05".
                            ' A name shorter than 8 characters makes Substring throw, which the
                            ' outer Catch reports as a wrong file type.
                            sYear = sNam.Substring(1, 4)
                            ' The month is a single character. Digits 1 to 9 stay as they are, and
                            ' A, B and C are mapped to 10, 11 and 12. Any other letter is kept,
                            ' and the CInt below then throws.
                            sMonth = sNam.Substring(5, 1)
                            If sMonth.Trim() = "A" Then
                                sMonth = "10"
                            End If
                            If sMonth.Trim() = "B" Then
                                sMonth = "11"
                            End If
                            If sMonth.Trim() = "C" Then
                                sMonth = "12"
                            End If
                            ' After this step sYear, sMonth and sDay hold text, and CInt converts
                            ' them only at the date check.
                            sDay = sNam.Substring(6, 2)
                        ElseIf pSubFileName.Trim() = "SW2" Then
                            ' The SW2 name layout matches ZENVALOR exactly.
                            sYear = sNam.Substring(1, 4)
                            sMonth = sNam.Substring(5, 1)
                            If sMonth.Trim() = "A" Then
                                sMonth = "10"
                            End If
                            If sMonth.Trim() = "B" Then
                                sMonth = "11"
                            End If
                            If sMonth.Trim() = "C" Then
                                sMonth = "12"
                            End If
                            sDay = sNam.Substring(6, 2)
                        ElseIf pSubFileName.Trim() = "SW3" Then
                            ' The SW3 name layout matches ZENVALOR exactly.
                            sYear = sNam.Substring(1, 4)
                            sMonth = sNam.Substring(5, 1)
                            If sMonth.Trim() = "A" Then
                                sMonth = "10"
                            End If
                            If sMonth.Trim() = "B" Then
                                sMonth = "11"
                            End If
                            If sMonth.Trim() = "C" Then
                                sMonth = "12"
                            End If
                            sDay = sNam.Substring(6, 2)
                        ElseIf pSubFileName.Trim() = "CSV" Then
                            ' CSV names have no leading character. The first four characters are
                            ' the year, the next two are the month in digits, and the next two are
                            ' the day. For example, the base name "20030101" gives year 2003,
                            ' month 01 and day 01.
                            sYear = sNam.Substring(0, 4)
                            sMonth = sNam.Substring(4, 2)
                            sDay = sNam.Substring(6, 2)
                        Else
                            ' Empty parts for an unrecognised type reach CInt on the next
                            ' statement, which throws and ends in the outer Catch.
                            sYear = ""
                            sMonth = ""
                            sDay = ""
                        End If
                        ' The trial build accepts only month 1 and day 1. Because the month is
                        ' always 1 inside this block, chkJapan2World ends up checked exactly when
                        ' the year is 2003 or earlier. For example, year 2003 leaves the box
                        ' checked and year 2004 clears it.
                        If CInt(sMonth.Trim()) = 1 And CInt(sDay.Trim()) = 1 Then
                            chkJapan2World.Checked = False
                            If CInt(sYear.Trim()) <= 2003 Then
                                chkJapan2World.Checked = True
                                ' This inner test can only clear the box when the month is above
                                ' 5, and that cannot happen under the month-equals-1 condition
                                ' above.
                                If CInt(sYear.Trim()) = 2003 And CInt(sMonth.Trim()) > 5 Then
                                    chkJapan2World.Checked = False
                                End If
                            End If
                        Else
                            '「お試し版」の場合は、1月１日のみ
                            '他の日付のときはもう１度選択してもらう。
                            If System.IO.File.Exists(clsRapFile.Get_UserPath() + "\ZENVALOR_Temp.BIN") = True Then
                                System.IO.File.Delete(clsRapFile.Get_UserPath() + "\ZENVALOR_Temp.BIN")
                            End If
                            If System.IO.File.Exists(clsRapFile.Get_UserPath() + "\ZENVALOR_Temp.CSV") = True Then
                                System.IO.File.Delete(clsRapFile.Get_UserPath() + "\ZENVALOR_Temp.CSV")
                            End If

                            ' DoEvents lets the form repaint before the modal message box blocks
                            ' the UI thread.
                            Application.DoEvents()

                            System.Windows.Forms.MessageBox.Show("「お試し版」のため１月１日以外は選択できません。", "「お試し版」", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ' The count is zeroed so that no file stays selected after the
                            ' rejection.
                            pRAP_FilesCnt = 0
                            pRAP_Files(0) = ""

                            Dim pUserDir As String = ""
                            Dim pWork_Dir As String = ""
                            Dim pS2000_Dir As String = ""
                            Dim pReadF_Dir As String = ""
                            Dim pWriteF_Dir As String = ""

                            '初期化情報の読み込み
                            'Ｉ／Ｏファイルが、無くなっている場合は、新規に作成する 
                            Call IniFile.ReadIniSystem_Key(pUserDir, pWork_Dir, pS2000_Dir, pReadF_Dir, pWriteF_Dir)
                            'ファイルフォルダの所に、ユーザーのフォルダを出す。
                            Me.txtDir.Text = pUserDir.Trim()


                            ' Only the file group and Button4 are re-enabled here. The other
                            ' groups and btnGo keep the state they had before this click.
                            Me.toolLblMsg1.Text = "ファイルを指定してください。"

                            GroupBox3.Enabled = True
                            Button4.Enabled = True
                            Cursor = Cursors.Default

                            Button1.Focus()
                            ' Leaving here skips the loading steps entirely, so the clsRapFile
                            ' grid and mocComParameter keep their earlier values.
                            Exit Sub
                        End If

                    End If

                    Application.DoEvents()

                    '****************************
                    '処理データの抽出
                    '****************************
                    pRAP_FilesCnt = 1
                    ' ReDim without Preserve discards any earlier list and gives two slots. Only
                    ' index 0 is filled, with the chosen file.
                    ReDim pRAP_Files(1)
                    pRAP_Files(0) = ofdZENVALORFile.FileName.Trim
                    ' txtDir now shows the full file path rather than a folder, and the next
                    ' dialog starts from it.
                    txtDir.Text = pRAP_Files(0).Trim

                    Cursor = Cursors.WaitCursor

                    ' All groups, btnGo and Button4 are disabled for the duration of the load,
                    ' with a wait cursor. They are re-enabled after the load completes or in the
                    ' outer Catch.
                    GroupBox3.Enabled = False

                    GroupBox1.Enabled = False
                    GroupBox2.Enabled = False
                    GroupBox4.Enabled = False
                    btnGo.Enabled = False
                    Button4.Enabled = False

                    Application.DoEvents()

                    ' In this branch pRAP_FilesCnt was just set to 1, so this test is always true
                    ' here.
                    If pRAP_FilesCnt > 0 Then

                        Me.toolLblMsg1.Text = "初期設定中．．．．"
                        Application.DoEvents()
                        ' ZENVALOR, SW2 and SW3 are converted by Read_RAP_DataFile, with ZENVALOR_Temp.CSV
                        ' in the user folder as the second argument. A CSV file is read directly
                        ' and sFname is replaced by its path.
                        Dim sFname As String = clsRapFile.Get_UserPath() + "\ZENVALOR_Temp.CSV"
                        If pSubFileName.Trim() = "ZENVALOR" Then
                            Me.toolLblMsg1.Text = "初期設定中．．．．(数分かかる場合があります。)"
                            Application.DoEvents()
                            ' Read_RAP_DataFile fills the clsRapFile globals that are read below:
                            ' the latitude and longitude start values, the point arrays and
                            ' counts, and gRAP_DateTime.
                            pRtn = clsRapFile.Read_RAP_DataFile(pRAP_Files(0), sFname, 0, 0)
                        ElseIf pSubFileName.Trim() = "SW2" Then
                            Me.toolLblMsg1.Text = "初期設定中．．．．(数分かかる場合があります。)"
                            Application.DoEvents()
                            pRtn = clsRapFile.Read_RAP_DataFile(pRAP_Files(0), sFname, 0, 0)
                        ElseIf pSubFileName.Trim() = "SW3" Then
                            Me.toolLblMsg1.Text = "初期設定中．．．．(数分かかる場合があります。)"
                            Application.DoEvents()
                            pRtn = clsRapFile.Read_RAP_DataFile(pRAP_Files(0), sFname, 0, 0)
                        ElseIf pSubFileName.Trim() = "CSV" Then
                            sFname = pRAP_Files(0).Trim()
                            ' For CSV input the chosen file itself is passed as sFname, so no
                            ' ZENVALOR_Temp.CSV path is involved.
                            pRtn = clsRapFile.FileRead_RAP_Data(sFname, 0)
                        End If

                        '日付の取り出し
                        Dim sChkMonth As String = clsRapFile.gRAP_DateTime.Substring(5, 2)
                        Dim sChkDay As String = clsRapFile.gRAP_DateTime.Substring(8, 2)


                        If gVersion_Demo = True Then
                            '「お試し版」の場合は、1月１日のみ
                            If sChkMonth.Trim() <> "01" Or sChkDay.Trim() <> "01" Then
                                If System.IO.File.Exists(clsRapFile.Get_UserPath() + "\ZENVALOR_Temp.BIN") = True Then
                                    System.IO.File.Delete(clsRapFile.Get_UserPath() + "\ZENVALOR_Temp.BIN")
                                End If
                                If System.IO.File.Exists(clsRapFile.Get_UserPath() + "\ZENVALOR_Temp.CSV") = True Then
                                    System.IO.File.Delete(clsRapFile.Get_UserPath() + "\ZENVALOR_Temp.CSV")
                                End If

                                Application.DoEvents()

                                System.Windows.Forms.MessageBox.Show("「お試し版」のため１月１日以外は選択できません。", "「お試し版」", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                pRAP_FilesCnt = 0
                                pRAP_Files(0) = ""

                                Dim pUserDir As String = ""
                                Dim pWork_Dir As String = ""
                                Dim pS2000_Dir As String = ""
                                Dim pReadF_Dir As String = ""
                                Dim pWriteF_Dir As String = ""

                                '初期化情報の読み込み
                                'Ｉ／Ｏファイルが、無くなっている場合は、新規に作成する 
                                Call IniFile.ReadIniSystem_Key(pUserDir, pWork_Dir, pS2000_Dir, pReadF_Dir, pWriteF_Dir)
                                'ファイルフォルダの所に、ユーザーのフォルダを出す。
                                Me.txtDir.Text = pUserDir.Trim()


                                Me.toolLblMsg1.Text = "ファイルを指定してください。"

                                GroupBox3.Enabled = True
                                Button4.Enabled = True
                                Cursor = Cursors.Default

                                Button1.Focus()
                                Exit Sub

                            End If
                        End If

                        '指定地域の記録
                        mocComParameter.pIdoSt = clsRapFile.gIdo_STart
                        ' The end of each range is the last point in the array, at count minus 1.
                        ' A count of 0 would index -1 and throw into the outer Catch.
                        mocComParameter.pIdoEd = clsRapFile.gIdo_XYData(clsRapFile.gIdo_Cnt - 1)
                        mocComParameter.pKeidoSt = clsRapFile.gKeido_STart
                        mocComParameter.pKeidoEd = clsRapFile.gKeido_XYData(clsRapFile.gKeido_Cnt - 1)

                        ' Unchecking the all-area box makes the range fields below, taken from the
                        ' file's own extents, the active selection.
                        chkAllArea.Checked = False

                        txtIdoSt.Text = mocComParameter.pIdoSt.ToString()
                        txtIdoEd.Text = mocComParameter.pIdoEd.ToString()

                        txtKeidoSt.Text = mocComParameter.pKeidoSt.ToString()
                        txtKeidoEd.Text = mocComParameter.pKeidoEd.ToString()

                        '緯度経度点数
                        txtIdoCnt.Text = clsRapFile.gIdo_Cnt.ToString().Trim()
                        txtKeidoCnt.Text = clsRapFile.gKeido_Cnt.ToString().Trim()

                        ' 2009/09/18
                        If pSubFileName.Trim() = "ZENVALOR" Then
                            sYear = sNam.Substring(1, 4)
                            sMonth = sNam.Substring(5, 1)
                            If sMonth.Trim() = "A" Then
                                sMonth = "10"
                            End If
                            If sMonth.Trim() = "B" Then
                                sMonth = "11"
                            End If
                            If sMonth.Trim() = "C" Then
                                sMonth = "12"
                            End If
                            sDay = sNam.Substring(6, 2)
                        ElseIf pSubFileName.Trim() = "SW2" Then
                            sYear = sNam.Substring(1, 4)
                            sMonth = sNam.Substring(5, 1)
                            If sMonth.Trim() = "A" Then
                                sMonth = "10"
                            End If
                            If sMonth.Trim() = "B" Then
                                sMonth = "11"
                            End If
                            If sMonth.Trim() = "C" Then
                                sMonth = "12"
                            End If
                            sDay = sNam.Substring(6, 2)
                        ElseIf pSubFileName.Trim() = "SW3" Then
                            sYear = sNam.Substring(1, 4)
                            sMonth = sNam.Substring(5, 1)
                            If sMonth.Trim() = "A" Then
                                sMonth = "10"
                            End If
                            If sMonth.Trim() = "B" Then
                                sMonth = "11"
                            End If
                            If sMonth.Trim() = "C" Then
                                sMonth = "12"
                            End If
                            sDay = sNam.Substring(6, 2)
                        ElseIf pSubFileName.Trim() = "CSV" Then
                            sYear = sNam.Substring(0, 4)
                            sMonth = sNam.Substring(4, 2)
                            sDay = sNam.Substring(6, 2)
                        Else
                            ' This fallback date is used only for a pSubFileName that is none of
                            ' the four types. In the trial path such a value has already thrown at
                            ' the CInt check above.
                            sYear = "2008"
                            sMonth = "01"
                            sDay = "01"
                        End If

                        ' The year combos take the file's year, but the month and day combos are
                        ' always set to 1. gDATA_DateSt and gDATA_DateEd, by contrast, get the
                        ' exact day parsed from the name.
                        cmbSt1.Text = sYear.Trim
                        cmbSt2.Text = "1"
                        cmbSt3.Text = "1"


                        cmbEd1.Text = sYear.Trim()
                        cmbEd2.Text = "1"
                        cmbEd3.Text = "1"

                        ' Start and end are set to the same midnight, so the trial range covers
                        ' the single day of the file. CDate reads the text using the current
                        ' culture's date settings.
                        mocComParameter.gDATA_DateSt = CDate(sYear.Trim() + "/" + sMonth.Trim() + "/" + sDay.Trim + " 00:00:00")
                        mocComParameter.gDATA_DateEd = CDate(sYear.Trim() + "/" + sMonth.Trim() + "/" + sDay.Trim + " 00:00:00")

                        Me.toolLblMsg1.Text = "初期設定が完了しました。"


                        '***************************
                        '検索設定
                        '***************************
                        GroupBox1.Enabled = True
                        ' Re-enabling these groups and btnGo lets the user adjust the search
                        ' settings and start processing.
                        GroupBox2.Enabled = True
                        GroupBox3.Enabled = True
                        GroupBox4.Enabled = True
                        btnGo.Enabled = True

                        Application.DoEvents()

                    Else

                        If pSubFileName.Trim() = "ZENVALOR" Then
                            Me.toolLblMsg1.Text = "SWTファイルが見つかりません。"
                        ElseIf pSubFileName.Trim() = "SW2" Then
                            Me.toolLblMsg1.Text = "SW2ファイルが見つかりません。"
                        ElseIf pSubFileName.Trim() = "SW3" Then
                            Me.toolLblMsg1.Text = "SW3ファイルが見つかりません。"
                        ElseIf pSubFileName.Trim() = "CSV" Then
                            Me.toolLblMsg1.Text = "CSVファイルが見つかりません。"
                        End If
                    End If
                End If
                ' Every way through the trial branch that does not exit early reaches this step,
                ' which restores the file group, Button4 and the default cursor.
                GroupBox3.Enabled = True
                Button4.Enabled = True

                Cursor = Cursors.Default

                Button2.Focus() '[フォルダ選択]ボタン（初期は[Button1]） 

                ' Exit Sub keeps the trial path from falling into the folder-scan code after End
                ' If.
                Exit Sub
            Else
                'For文のインデックス
                Dim iLoop As Integer


                'ロード時のパス等の取得
                Dim fwDataBrowse As New FolderBrowserDialog

                ' Only ZENVALOR, SW2 and SW3 get a description. For CSV and other types the dialog
                ' keeps its default description.
                If pSubFileName.Trim = "ZENVALOR" Then
                    fwDataBrowse.Description = "SWTファイルの親フォルダを指定してください。"
                ElseIf pSubFileName.Trim = "SW2" Then
                    fwDataBrowse.Description = "SW2ファイルの親フォルダを指定してください。"
                ElseIf pSubFileName.Trim = "SW3" Then
                    fwDataBrowse.Description = "SW3ファイルの親フォルダを指定してください。"
                End If

                'ルートフォルダ
                fwDataBrowse.RootFolder = System.Environment.SpecialFolder.Desktop

                'デフォルトのフォルダを設定する
                fwDataBrowse.SelectedPath = txtDir.Text.Trim()



                'デフォルトのフォルダが存在しない場合、RootFolderに設定される
                'ファイル入力ダイアログが表示される
                'OKボタンがクリックされたとき、選択されたファイル名が返される
                '上のメモコーナーはRAPデータが入ったフォルダの指定に関することです。

                'ユーザーが新しいフォルダを作成できるかどうかを示す値を取得、
                'または設定します。
                '（デフォルトでTrue）
                fwDataBrowse.ShowNewFolderButton = False

                If fwDataBrowse.ShowDialog(Me) = DialogResult.OK Then

                    ' pSelectedPath holds the chosen folder, and the subfolder scan below starts
                    ' from it.
                    pSelectedPath = fwDataBrowse.SelectedPath.Trim()
                    txtDir.Text = pSelectedPath.Trim()

                    ' Controls are disabled before the scan and the load. They are re-enabled
                    ' after a successful load or at the end of the branch.
                    GroupBox1.Enabled = False
                    GroupBox2.Enabled = False
                    GroupBox4.Enabled = False
                    btnGo.Enabled = False

                    GroupBox3.Enabled = False
                    Button4.Enabled = False

                    Cursor = Cursors.WaitCursor

                    '****************************
                    '処理データの抽出
                    '****************************
                    '対象のサブフォルダをリスト表示する
                    pSubFileName = Me.txtSubFile.Text.ToUpper.Trim
                    ' pSubFileName is read again here in upper case, so a text box value of "zenvalor"
                    ' matches the comparisons below. The trial path above compares the text box
                    ' value as typed. Known types get an upper-case pattern such as "*.ZENVALOR", and
                    ' any other value gets a lower-case one such as "*.csv".
                    Dim pSupportFileSub_RAP As String = "*." + pSubFileName.ToLower.Trim
                    ' pSupportFileSub_RAP is the search pattern that GetAllFiles receives for
                    ' every folder.
                    If pSubFileName.Trim = "ZENVALOR" Then
                        pSupportFileSub_RAP = "*.ZENVALOR"
                    ElseIf pSubFileName.Trim = "SW2" Then
                        pSupportFileSub_RAP = "*.SW2"
                    ElseIf pSubFileName.Trim = "SW3" Then
                        pSupportFileSub_RAP = "*.SW3"
                    End If


                    'サブフォルダの取得
                    pRAP_FoldersCnt = 0
                    ' GetSubfolders fills pRAP_Folders and the count that goes with it.
                    clsRapFile.GetSubfolders(pSelectedPath, pRAP_Folders, pRAP_FoldersCnt)
                    ' When no subfolders are found, the chosen folder itself becomes the only
                    ' folder searched. For example, picking a folder that holds its files directly
                    ' gives pRAP_Folders(0) equal to that folder and a count of 1.
                    If pRAP_FoldersCnt = 0 Then
                        ReDim pRAP_Folders(0)
                        pRAP_Folders(0) = pSelectedPath
                        pRAP_FoldersCnt = 1
                    End If


                    '全対応データファイルのリストアップ
                    pRAP_FilesCnt = 0
                    ' GetAllFiles appends across folders, so pRAP_FilesCnt accumulates over
                    ' the loop and was zeroed first.
                    For iLoop = 0 To pRAP_FoldersCnt - 1

                        ' DoEvents between folders keeps the form responsive during long scans.
                        clsRapFile.GetAllFiles(pRAP_Folders(iLoop), pSupportFileSub_RAP, pRAP_Files, pRAP_FilesCnt)
                        Application.DoEvents()
                    Next

                    '****************************
                    '処理データの抽出
                    '****************************
                    If pRAP_FilesCnt > 0 Then

                        Me.toolLblMsg1.Text = "初期設定中．．．．"
                        Application.DoEvents()

                        Dim sFname As String = clsRapFile.Get_UserPath() + "\ZENVALOR_Temp.CSV"
                        If pSubFileName.Trim() = "ZENVALOR" Then
                            pRtn = clsRapFile.Read_RAP_DataFile(pRAP_Files(0), sFname, 0, 0)
                        ElseIf pSubFileName.Trim() = "SW2" Then
                            pRtn = clsRapFile.Read_RAP_DataFile(pRAP_Files(0), sFname, 0, 0)
                        ElseIf pSubFileName.Trim() = "SW3" Then
                            pRtn = clsRapFile.Read_RAP_DataFile(pRAP_Files(0), sFname, 0, 0)
                        ElseIf pSubFileName.Trim() = "CSV" Then
                            sFname = pRAP_Files(0).Trim()
                            ' As in the trial path, a CSV file is read directly instead of through
                            ' the ZENVALOR_Temp.CSV conversion target.
                            pRtn = clsRapFile.FileRead_RAP_Data(sFname, 0)
                        End If


                        ' The range and count fields are filled the same way as in the trial path,
                        ' from the globals that the read just set.
                        mocComParameter.pIdoSt = clsRapFile.gIdo_STart
                        mocComParameter.pIdoEd = clsRapFile.gIdo_XYData(clsRapFile.gIdo_Cnt - 1)
                        mocComParameter.pKeidoSt = clsRapFile.gKeido_STart
                        mocComParameter.pKeidoEd = clsRapFile.gKeido_XYData(clsRapFile.gKeido_Cnt - 1)

                        chkAllArea.Checked = False

                        txtIdoSt.Text = mocComParameter.pIdoSt.ToString()
                        txtIdoEd.Text = mocComParameter.pIdoEd.ToString()

                        txtKeidoSt.Text = mocComParameter.pKeidoSt.ToString()
                        txtKeidoEd.Text = mocComParameter.pKeidoEd.ToString()

                        '緯度経度点数
                        txtIdoCnt.Text = clsRapFile.gIdo_Cnt.ToString().Trim()
                        txtKeidoCnt.Text = clsRapFile.gKeido_Cnt.ToString().Trim()

                        ' sNam1 is the first file's base name. It is taken again inside the Try,
                        ' and every branch there assigns sSt1 again, so the preliminary year set
                        ' just below is replaced.
                        Dim sNam1 As String = clsRapFile.Get_File_Name_Without(pRAP_Files(0))

                        ' 2009/09/18
                        Dim sSt1 As String = "2009"

                        If pSubFileName.Trim = "ZENVALOR" Then
                            sSt1 = sNam1.Substring(1, 4)
                        ElseIf pSubFileName.Trim = "CSV" Then
                            sSt1 = sNam1.Substring(0, 4)
                        End If

                        Dim sSt2 As String
                        Dim sSt3 As String
                        Dim dDateSt As Date
                        Dim dDateEd As Date

                        ' This inner Try isolates date parsing. Any name that does not fit its
                        ' layout leaves the grid that has already loaded, and only the dates fall
                        ' back to the fixed whole-year range written in the Catch.
                        Try

                            '****************************
                            '日付の取り出し
                            '****************************

                            sNam1 = clsRapFile.Get_File_Name_Without(pRAP_Files(0))
                            ' The type is found by searching the full path for an all-lower or
                            ' all-upper extension. A mixed-case one such as ".Zenvalor" matches none
                            ' and takes the fallback date. A match anywhere in the path counts,
                            ' including in a folder name.
                            If pRAP_Files(0).IndexOf(".zenvalor") > 0 Or pRAP_Files(0).IndexOf(".ZENVALOR") > 0 Then
                                ' For example, a base name of "X2005A15" gives year 2005, month A
                                ' becoming 10, and day 15.
                                sSt1 = sNam1.Substring(1, 4)
                                sSt2 = sNam1.Substring(5, 1)
                                If sSt2.Trim = "A" Then sSt2 = "10"
                                If sSt2.Trim = "B" Then sSt2 = "11"
                                If sSt2.Trim = "C" Then sSt2 = "12"
                                sSt3 = sNam1.Substring(6, 2)
                            ElseIf pRAP_Files(0).IndexOf(".sw2") > 0 Or pRAP_Files(0).IndexOf(".SW2") > 0 Then
                                sSt1 = sNam1.Substring(1, 4)
                                sSt2 = sNam1.Substring(5, 1)
                                If sSt2.Trim = "A" Then sSt2 = "10"
                                If sSt2.Trim = "B" Then sSt2 = "11"
                                If sSt2.Trim = "C" Then sSt2 = "12"
                                sSt3 = sNam1.Substring(6, 2)
                            ElseIf pRAP_Files(0).IndexOf(".sw3") > 0 Or pRAP_Files(0).IndexOf(".SW3") > 0 Then
                                sSt1 = sNam1.Substring(1, 4)
                                sSt2 = sNam1.Substring(5, 1)
                                If sSt2.Trim = "A" Then sSt2 = "10"
                                If sSt2.Trim = "B" Then sSt2 = "11"
                                If sSt2.Trim = "C" Then sSt2 = "12"
                                sSt3 = sNam1.Substring(6, 2)
                            ElseIf pRAP_Files(0).IndexOf(".csv") > 0 Or pRAP_Files(0).IndexOf(".CSV") > 0 Then
                                sSt1 = sNam1.Substring(0, 4)
                                sSt2 = sNam1.Substring(4, 2)
                                sSt3 = sNam1.Substring(6, 2)
                            Else
                                ' A file matching no known extension gets a fixed start date. Its
                                ' single-digit month string is still valid input for CDate.
                                sSt1 = "2006"
                                sSt2 = "1"
                                sSt3 = "01"
                            End If

                            ' dDateSt is the start of the range, built from the first file in the
                            ' list.
                            dDateSt = CDate(sSt1.Trim() + "/" + sSt2.Trim() + "/" + sSt3.Trim + " 00:00:00")

                            ' chkJapan2World follows only the start date. It is checked when the
                            ' year is before 2003, or when the year is 2003 and the month is 1 to
                            ' 5. For example, year 2003 with month 6 clears it, and year 2002 with
                            ' any month checks it.
                            chkJapan2World.Checked = False
                            If CInt(sSt1.Trim) <= 2003 Then
                                chkJapan2World.Checked = True
                                If CInt(sSt1.Trim) = 2003 And CInt(sSt2.Trim) > 5 Then
                                    chkJapan2World.Checked = False
                                End If
                            End If

                            ' The last file in the list supplies the end date, using the same
                            ' extension tests and name layouts as the first file. With a single
                            ' file, start and end are the same day.
                            sNam1 = clsRapFile.Get_File_Name_Without(pRAP_Files(pRAP_FilesCnt - 1))
                            If pRAP_Files(pRAP_FilesCnt - 1).IndexOf(".zenvalor") > 0 Or pRAP_Files(pRAP_FilesCnt - 1).IndexOf(".ZENVALOR") > 0 Then
                                sSt1 = sNam1.Substring(1, 4)
                                sSt2 = sNam1.Substring(5, 1)
                                If sSt2.Trim = "A" Then sSt2 = "10"
                                If sSt2.Trim = "B" Then sSt2 = "11"
                                If sSt2.Trim = "C" Then sSt2 = "12"
                                sSt3 = sNam1.Substring(6, 2)
                            ElseIf pRAP_Files(pRAP_FilesCnt - 1).IndexOf(".sw2") > 0 Or pRAP_Files(pRAP_FilesCnt - 1).IndexOf(".SW2") > 0 Then
                                sSt1 = sNam1.Substring(1, 4)
                                sSt2 = sNam1.Substring(5, 1)
                                If sSt2.Trim = "A" Then sSt2 = "10"
                                If sSt2.Trim = "B" Then sSt2 = "11"
                                If sSt2.Trim = "C" Then sSt2 = "12"
                                sSt3 = sNam1.Substring(6, 2)
                            ElseIf pRAP_Files(pRAP_FilesCnt - 1).IndexOf(".sw3") > 0 Or pRAP_Files(pRAP_FilesCnt - 1).IndexOf(".SW3") > 0 Then
                                sSt1 = sNam1.Substring(1, 4)
                                sSt2 = sNam1.Substring(5, 1)
                                If sSt2.Trim = "A" Then sSt2 = "10"
                                If sSt2.Trim = "B" Then sSt2 = "11"
                                If sSt2.Trim = "C" Then sSt2 = "12"
                                sSt3 = sNam1.Substring(6, 2)
                            ElseIf pRAP_Files(pRAP_FilesCnt - 1).IndexOf(".csv") > 0 Or pRAP_Files(pRAP_FilesCnt - 1).IndexOf(".CSV") > 0 Then
                                sSt1 = sNam1.Substring(0, 4)
                                sSt2 = sNam1.Substring(4, 2)
                                sSt3 = sNam1.Substring(6, 2)
                            Else
                                ' The fallback end date for an unknown extension is fixed as well.
                                sSt1 = "2008"
                                sSt2 = "1"
                                sSt3 = "01"
                            End If
                            dDateEd = CDate(sSt1.Trim() + "/" + sSt2.Trim() + "/" + sSt3.Trim + " 00:00:00")

                            ' The combos are filled from the parsed dates rather than from the raw
                            ' name parts. A month such as A therefore appears as its number.
                            cmbSt1.Text = String.Format("{0:yyyy}", dDateSt).Trim
                            ' CInt strips the leading zero from the two-digit formatted value, so
                            ' "05" becomes "5", which matches the plain numbers used in the trial
                            ' path.
                            cmbSt2.Text = CInt(String.Format("{0:MM}", dDateSt).Trim).ToString.Trim
                            cmbSt3.Text = CInt(String.Format("{0:dd}", dDateSt).Trim).ToString.Trim

                            cmbEd1.Text = CInt(String.Format("{0:yyyy}", dDateEd).Trim).ToString.Trim
                            cmbEd2.Text = CInt(String.Format("{0:MM}", dDateEd).Trim).ToString.Trim
                            cmbEd3.Text = CInt(String.Format("{0:dd}", dDateEd).Trim).ToString.Trim

                            ' Unlike the trial path, start and end here can be different days,
                            ' spanning from the first file's date to the last file's date.
                            mocComParameter.gDATA_DateSt = dDateSt
                            mocComParameter.gDATA_DateEd = dDateEd

                        Catch ex As Exception
                            ' This fallback fills the combos and the stored dates with the same
                            ' fixed full-year range, so the form stays usable with whatever grid
                            ' has loaded.
                            cmbSt1.Text = "2009"
                            cmbSt2.Text = "1"
                            cmbSt3.Text = "1"


                            cmbEd1.Text = "2009"
                            cmbEd2.Text = "12"
                            cmbEd3.Text = "31"

                            mocComParameter.gDATA_DateSt = CDate("2009/01/01 00:00:00")
                            mocComParameter.gDATA_DateEd = CDate("2009/12/31 00:00:00")

                        End Try

                        ' After a successful load, all search groups and btnGo are enabled
                        ' together with the file group and Button4.
                        Me.toolLblMsg1.Text = "初期設定が完了しました。"
                        '***************************
                        '検索設定
                        '***************************
                        GroupBox1.Enabled = True
                        GroupBox2.Enabled = True
                        GroupBox3.Enabled = True
                        GroupBox4.Enabled = True
                        btnGo.Enabled = True

                        GroupBox3.Enabled = True
                        Button4.Enabled = True
                        Application.DoEvents()

                    Else
                        ' When no matching file is found, only the status message changes. The
                        ' controls are restored by the code that follows this If.
                        If pSubFileName.Trim() = "ZENVALOR" Then
                            Me.toolLblMsg1.Text = "SWTファイルが見つかりません。"
                        ElseIf pSubFileName.Trim() = "SW2" Then
                            Me.toolLblMsg1.Text = "SW2ファイルが見つかりません。"
                        ElseIf pSubFileName.Trim() = "SW3" Then
                            Me.toolLblMsg1.Text = "SW3ファイルが見つかりません。"
                        ElseIf pSubFileName.Trim() = "CSV" Then
                            Me.toolLblMsg1.Text = "CSVファイルが見つかりません。"
                        End If
                    End If

                End If
                ' Every way through the folder branch reaches this step, whether the dialog was
                ' cancelled, no files were found, or the load succeeded, and it restores the file
                ' group, Button4 and the cursor.
                GroupBox3.Enabled = True
                Button4.Enabled = True

                Cursor = Cursors.Default

                Button2.Focus() '[フォルダ選択]ボタン（初期は[Button1]）

            End If

        Catch ex As System.Exception
            ' The message title tells the trial file dialog apart from the folder selection. Both
            ' report a wrong file type whatever the exception was.
            If gVersion_Demo = True Then
                System.Windows.Forms.MessageBox.Show("ファイルの種類が違います。", "「お試し版」ファイルの指定", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                System.Windows.Forms.MessageBox.Show("ファイルの種類が違います。", "フォルダの指定", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            ' Only the cursor, the file group and Button4 are restored here. The groups and btnGo
            ' that were disabled during loading stay disabled until a later load succeeds.
            Cursor = Cursors.Default
            GroupBox3.Enabled = True
            Button4.Enabled = True
        End Try


    End Sub


End Class
