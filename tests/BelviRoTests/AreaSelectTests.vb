''' <summary>
''' Drives frm_AreaSelect and its two dialogs through their controls and the shared mocComParameter
''' globals. Open sets up trial mode and shows a fresh form, and tests either seed BelviRo.ini under
''' the user path before opening or read it back after saving. Dispose closes the form and deletes
''' that file, so each test starts without stored settings.
''' </summary>
Public Class AreaSelectTests
    Implements IDisposable

    Private ReadOnly Ini As String = Path.Combine(GribCmd.clsComParameter.Get_UserPath(), "BelviRo.ini")
    Private f As frm_AreaSelect

    ' The screen as button 3 of the main window opens it in the trial version (globals as the start sets them).
    Private Function Open() As frm_AreaSelect
        mocComParameter.gVersion_String = "T"
        mocComParameter.DEF_OUTPUT_DIR = ""
        mocComParameter.gVersion_Demo = True
        f = New frm_AreaSelect
        f.Show()
        Return f
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If f IsNot Nothing Then f.Dispose()
        File.Delete(Ini)
    End Sub

    <Fact>
    Public Sub Load_RestoresIniSettings()
        Dim rIni As New clsCreateIniFile
        ' The system key holds root path, file type, output path, output type index and folder
        ' choice; the data key holds the two mesh counts, the conversion and delete flags, start
        ' and end dates, the all-area flag and the four range ends, in the order Load reads them.
        rIni.WriteIniSystem_Key("C:\in", "SW2", "C:\out", "1", "1")
        rIni.WriteIniData_Key("10", "20", "0", "1", "2008/3/5", "2008/4/6", "0", "36", "35.9", "139", "139.1")
        Open()
        Assert.Equal("T [範囲指定 抽出変換]", f.Text)
        Assert.Equal(4, f.txtSubFile.Items.Count)
        Assert.Equal({"C:\in", "SW2", "C:\out", "C:\out"}, {f.txtDir.Text, f.txtSubFile.Text, f.txtDir2.Text, mocComParameter.DEF_OUTPUT_DIR})
        Assert.Equal(1, f.cmbOutType.SelectedIndex)
        ' Folder choice "1" ticks the latitude box, and the no-folder default that Load ticked
        ' first must end up cleared.
        Assert.True(f.chkSaveIdoDir.Checked And Not f.chkSaveNoDir.Checked And Not f.chkSaveKeidoDir.Checked)
        Assert.Equal({"10", "20"}, {f.txtDIdo.Text, f.txtDKeido.Text})
        Assert.False(f.chkJapan2World.Checked)
        Assert.True(f.chkDelFlag.Checked)
        ' The stored "2008/3/5" comes back as month "3" and day "5", without leading zeros, to
        ' match the combo items.
        Assert.Equal({"2008", "3", "5", "2008", "4", "6"}, {f.cmbSt1.Text, f.cmbSt2.Text, f.cmbSt3.Text, f.cmbEd1.Text, f.cmbEd2.Text, f.cmbEd3.Text})
        Assert.False(f.chkAllArea.Checked)
        Assert.Equal({"36", "35.9", "139", "139.1"}, {f.txtIdoSt.Text, f.txtIdoEd.Text, f.txtKeidoSt.Text, f.txtKeidoEd.Text})
        Assert.Equal("ファイルを指定してください。", f.toolLblMsg1.Text)
        Assert.False(f.GroupBox1.Enabled Or f.GroupBox2.Enabled Or f.GroupBox4.Enabled Or f.btnGo.Enabled)
    End Sub

    <Fact>
    Public Sub OutputType_MeshBoxesFor2_FolderBoxesFor1()
        Open()
        For Each t As Integer In {2, 1, 0}
            f.cmbOutType.SelectedIndex = t
            ' Only index 2 shows the four mesh controls and only index 1 the three folder boxes;
            ' the order 2, 1, 0 also checks that each set is hidden again after switching away.
            Assert.Equal(t = 2, f.txtDIdo.Visible And f.txtDKeido.Visible And f.lblIdo.Visible And f.lblKeido.Visible)
            Assert.Equal(t = 1, f.chkSaveNoDir.Visible And f.chkSaveIdoDir.Visible And f.chkSaveKeidoDir.Visible)
        Next
    End Sub

    <Fact>
    Public Sub AllArea_StarsOrTheFileRange()
        Open()
        ' Unticking all-area copies these four globals into the range boxes, while ticking it puts
        ' "*" back in all four.
        mocComParameter.pIdoSt = 36.5 : mocComParameter.pIdoEd = 35.5 : mocComParameter.pKeidoSt = 139 : mocComParameter.pKeidoEd = 140.25
        f.chkAllArea.Checked = True
        Assert.Equal({"*", "*", "*", "*"}, {f.txtIdoSt.Text, f.txtIdoEd.Text, f.txtKeidoSt.Text, f.txtKeidoEd.Text})
        f.chkAllArea.Checked = False
        Assert.Equal({"36.5", "35.5", "139", "140.25"}, {f.txtIdoSt.Text, f.txtIdoEd.Text, f.txtKeidoSt.Text, f.txtKeidoEd.Text})
        Assert.Equal("個別設定に変更しました。", f.toolLblMsg1.Text)
    End Sub

    <Fact>
    Public Sub Dates_YearSetsRange_ImpossibleDateIsReported()
        Open()
        f.cmbSt1.Text = "2010"
        ' Choosing a start year resets the start to 1 January and the end to 31 December of that
        ' year.
        Assert.Equal({"2010", "1", "1", "2010", "12", "31"}, {f.cmbSt1.Text, f.cmbSt2.Text, f.cmbSt3.Text, f.cmbEd1.Text, f.cmbEd2.Text, f.cmbEd3.Text})
        f.cmbSt2.Text = "2"
        ' Start month 2 moves the end to 28 February 2010, the last day of that month in a
        ' non-leap year, so start day 29 is then rejected.
        Assert.Equal({"2010", "2", "28"}, {f.cmbEd1.Text, f.cmbEd2.Text, f.cmbEd3.Text})
        f.cmbSt3.Text = "29"
        Assert.Equal("開始日付が正しくありません。", f.toolLblMsg1.Text)
        ' April has no 31st, so once all three end parts are set the end date is reported as
        ' wrong.
        f.cmbEd2.Text = "4" : f.cmbEd3.Text = "31" : f.cmbEd1.Text = "2009"
        Assert.Equal("終了日付が正しくありません。", f.toolLblMsg1.Text)
    End Sub

    <Fact>
    Public Sub SaveFolderBoxes_ExcludeEachOther()
        Open()
        f.chkSaveKeidoDir.Checked = True
        Assert.False(f.chkSaveNoDir.Checked Or f.chkSaveIdoDir.Checked)
        f.chkSaveIdoDir.Checked = True
        Assert.False(f.chkSaveNoDir.Checked Or f.chkSaveKeidoDir.Checked)
        f.chkSaveNoDir.Checked = True
        Assert.False(f.chkSaveIdoDir.Checked Or f.chkSaveKeidoDir.Checked)
    End Sub

    <Fact>
    Public Sub Button4_SavesSettingsAndCloses()
        Open()
        f.txtDir.Text = "C:\in" : f.txtDir2.Text = "C:\out" : f.txtSubFile.Text = "CSV"
        f.cmbOutType.SelectedIndex = 2 : f.chkSaveKeidoDir.Checked = True : f.chkDelFlag.Checked = True
        f.txtDIdo.Text = "8" : f.txtDKeido.Text = "9"
        f.cmbSt1.Text = "2009" : f.chkAllArea.Checked = True
        f.Button4.PerformClick()
        Assert.True(f.IsDisposed)
        Dim s(10) As String
        Dim rIni As New clsCreateIniFile
        rIni.ReadIniSystem_Key(s(0), s(1), s(2), s(3), s(4))
        Assert.Equal({"C:\in", "CSV", "C:\out", "2", "2"}, {s(0), s(1), s(2), s(3), s(4)})
        rIni.ReadIniData_Key(s(0), s(1), s(2), s(3), s(4), s(5), s(6), s(7), s(8), s(9), s(10))
        ' Dates are saved as year/month/day without zero padding; with all-area ticked the flag is
        ' "1" and every range end is "*", and output type 2 with the longitude folder gives "2"
        ' and "2" in the system key.
        Assert.Equal({"8", "9", "0", "1", "2009/1/1", "2009/12/31", "1", "*", "*", "*", "*"}, s)
    End Sub

    <Fact>
    Public Sub Dialogs_OkWritesBack_CancelClearsTheFlag()
        mocComParameter.gLocationXY = New Drawing.Point(40, 50)
        mocComParameter.glblIdoSt = "36" : mocComParameter.glblIdoEd = "35" : mocComParameter.glblKeidoSt = "139" : mocComParameter.glblKeidoEd = "140"
        Using d As New frm_IdoKeido
            d.Show()
            Assert.Equal(New Drawing.Point(40, 50), d.Location)
            Assert.Equal("35", d.txtIdoEd.Text)
            d.txtKeidoEd.Text = "139.5"
            d.btnOK.PerformClick()
        End Using
        Assert.True(mocComParameter.gOk_CancelFlag)
        Assert.Equal({"36", "35", "139", "139.5"}, {mocComParameter.glblIdoSt, mocComParameter.glblIdoEd, mocComParameter.glblKeidoSt, mocComParameter.glblKeidoEd})
        ' This summary reads the globals the first dialog's OK just wrote, so its latitude line
        ' shows 36 to 35.
        Using d As New frm_Kakunin
            d.Show()
            Assert.Contains("緯度：36 ～ 35", d.lblKakunin.Text)
            d.btnCancel.PerformClick()
        End Using
        Assert.False(mocComParameter.gOk_CancelFlag)
    End Sub

End Class
