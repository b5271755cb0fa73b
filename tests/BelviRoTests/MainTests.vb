Public Class MainTests

    ' As frm_main starts: the password kept in BelviRo.ini is read back and the licence check refuses it,
    ' so the program runs as the trial version (1 is licensed, 0 would end the program).
    <Fact>
    Public Sub Start_StoredPasswordRefused_RunsAsTrial()
        Dim rIni As New clsCreateIniFile
        Dim rPasswd As String = ""
        rIni.WriteIniPasswd_Key("ABC-123")
        Try
            Assert.Equal(0, rIni.ReadIniPasswd_Key(rPasswd))
            Assert.Equal("ABC-123", rPasswd)
            Assert.Equal(2, New InsLocker.clsSirialNumbers().Sirial_Munbers(InsLocker.InsDriveInfo.GetVolSerialNumber(), "161", 0, 0, "", "BelviRo.dbf", rPasswd))
        Finally
            File.Delete(Path.Combine(GribCmd.clsComParameter.Get_UserPath(), "BelviRo.ini"))
        End Try
    End Sub

End Class
