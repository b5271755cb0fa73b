' Stores the program's settings as plain strings in an INI file and hands them back as strings,
' without parsing or checking any value. Each read method fills a 256-character buffer for each
' key, strips nulls and padding, and assigns the result to its ByRef argument. Each write method
' trims its arguments and writes them one key at a time. Keys live in two sections: a System
' section with the password and load/save keys, and a Data section with eleven keys such as
' IdoCounts and DateStart. The only shared state is the helper that supplies the folder path, so
' the methods can be called in any order.
Option Strict Off
Option Explicit On

Imports System.IO.File
Imports System.Windows.Forms
Imports S2000
Imports AMDHSPD

''' <summary>
''' Reads and writes BelviRo.ini in the folder given by Common.Get_UserPath, through the kernel32
''' profile API. Every public method returns 0 on success, or -1 after showing a warning box.
''' </summary>
Public Class clsCreateIniFile

    '***************************************************************************************************
    '    INIファイルの読込/書込
    '***************************************************************************************************
    'INIファイルの読込/書込（WinAPI:GetPrivateProfileString,WritePrivateProfileString）

    Private Common As New GribCmd.clsComParameter

    ''' <summary>
    ''' Section name for the password and load/save keys below. The read and write methods for this
    ''' section must use the same key constants, or one will not find what the other stored.
    ''' </summary>
    Private Const DESEC_SDF As String = "System"
    Private Const DESEC_KEY_PASSWD As String = "PasswdKey"
    Private Const DESEC_KEY_LOADDIR As String = "LoadDir"
    Private Const DESEC_KEY_LOADSUBDIR As String = "LoadType"
    Private Const DESEC_KEY_SAVEDIR As String = "SaveDir"
    Private Const DESEC_KEY_SAVESUBDIR As String = "SaveType"
    Private Const DESEC_KEY_TIMEDIRTYPE As String = "TimeDirType"

    '2024/12/12 Add↓
    Private Const DESEC_DAT As String = "Data"
    ''' <summary>
    ''' Keys of the Data section, read and written together by ReadIniData_Key and WriteIniData_Key.
    ''' Each is stored as the caller's string, so numbers and dates round-trip only in whatever text
    ''' form the caller chose.
    ''' </summary>
    Private Const DESEC_KEY_IDOCNT As String = "IdoCounts"
    Private Const DESEC_KEY_KEIDOCNT As String = "KeidoCounts"
    Private Const DESEC_KEY_CHECK1 As String = "Check1"
    Private Const DESEC_KEY_CHECK2 As String = "Check2"
    Private Const DESEC_KEY_DATEST As String = "DateStart"
    Private Const DESEC_KEY_DATEED As String = "DateEnd"
    Private Const DESEC_KEY_ALLAREA As String = "AllArea"
    Private Const DESEC_KEY_IDOST As String = "IdoStart"
    Private Const DESEC_KEY_IDOED As String = "IdoEnd"
    Private Const DESEC_KEY_KEIDOST As String = "KeidoStart"
    Private Const DESEC_KEY_KEIDOED As String = "KeidoEnd"
    '2024/12/12 Add↑

    'add-st21301 2011/08/02
    Private Const INIFILE_NAME = "BelviRo.ini"

    ''' <summary>
    ''' The A aliases bind the ANSI entry points, so strings pass through the system code page in
    ''' both directions. A VB Declare passes a ByVal String as a writable copy that is copied back
    ''' after the call. That is how GetPrivateProfileString returns its value through
    ''' lpReturnedstring.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedstring As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    'INIファイル読込からの登録パスワード取得
    Public Function ReadIniPasswd_Key(ByRef aPasswd As String) As Integer

        ' Reads PasswdKey from the System section into aPasswd. A missing file or key still
        ' returns 0 with aPasswd empty, because the API then copies the empty default.
        Dim userIniPath As String
        Dim return_code As Integer
        Dim dat_Renamed As String
        ' Get_UserPath runs before the On Error handler is set, so an exception from it reaches
        ' the caller instead of producing -1 and the warning box. The same holds in every method
        ' here.
        userIniPath = Me.Common.Get_UserPath

        On Error GoTo Err_ReadIniPasswd_Key

        ReadIniPasswd_Key = 0

        ' 256 spaces give the API a writable buffer that matches the nSize of 256 passed below. A
        ' stored value longer than 255 characters comes back cut to 255, because the size includes
        ' the terminating null.
        dat_Renamed = Space(256)

        '戻り値にはPasswdフィールドのバイト数が係るので後からヌル文字を除く
        return_code = GetPrivateProfileString(DESEC_SDF, DESEC_KEY_PASSWD, "", dat_Renamed, 256, userIniPath & "\" & INIFILE_NAME)
        ' Whatever nulls and padding surround the value after the call are removed here and by the
        ' Trim below, so a stored value abc comes back as abc. Trim also drops any spaces at the
        ' start or end of the value itself.
        dat_Renamed = dat_Renamed.Replace(vbNullChar, "")

        aPasswd = Trim(dat_Renamed)

        Exit Function

Err_ReadIniPasswd_Key:
        ' aPasswd is assigned only after the call succeeds, so on this path it keeps whatever the
        ' caller passed in.
        ReadIniPasswd_Key = -1
        MessageBox.Show("File error '-290':" & vbCrLf & "It failed in reading BelviRo.ini file.", "File read error", MessageBoxButtons.OK, MessageBoxIcon.Warning)

    End Function

    ''' <summary>
    ''' Reads five System keys into the ByRef arguments in a fixed order. If an error occurs
    ''' partway, the arguments filled before it keep their new values, the rest stay as passed in,
    ''' and -1 is returned.
    ''' </summary>
    Public Function ReadIniSystem_Key(ByRef aLoadDir As String, _
                                      ByRef aLoadType As String, _
                                      ByRef aSaveDir As String, _
                                      ByRef aSaveType As String, _
                                      ByRef aTimeDirType As String) As Integer

        Dim userIniPath As String
        Dim return_code As Integer
        Dim dat_Renamed As String

        userIniPath = Me.Common.Get_UserPath

        On Error GoTo Err_ReadIniSystem_Key

        ReadIniSystem_Key = 0

        dat_Renamed = Space(256)

        'LoadDir
        return_code = GetPrivateProfileString(DESEC_SDF, DESEC_KEY_LOADDIR, "", dat_Renamed, 256, userIniPath & "\" & INIFILE_NAME)
        ' An absent key yields the empty default, so aLoadDir is empty rather than a folder path
        ' when nothing has been saved yet.
        dat_Renamed = dat_Renamed.Replace(vbNullChar, "")
        aLoadDir = Trim(dat_Renamed)

        'LoadType
        dat_Renamed = Space(256)
        ' The buffer is refilled to 256 spaces just above because the previous Replace and Trim
        ' shortened it. Passing nSize 256 with a shorter string would let the API write past the
        ' buffer.
        return_code = GetPrivateProfileString(DESEC_SDF, DESEC_KEY_LOADSUBDIR, "", dat_Renamed, 256, userIniPath & "\" & INIFILE_NAME)
        dat_Renamed = dat_Renamed.Replace(vbNullChar, "")
        aLoadType = Trim(dat_Renamed)

        'SaveDir
        dat_Renamed = Space(256)
        return_code = GetPrivateProfileString(DESEC_SDF, DESEC_KEY_SAVEDIR, "", dat_Renamed, 256, userIniPath & "\" & INIFILE_NAME)
        dat_Renamed = dat_Renamed.Replace(vbNullChar, "")
        aSaveDir = Trim(dat_Renamed)

        'SaveType
        dat_Renamed = Space(256)
        return_code = GetPrivateProfileString(DESEC_SDF, DESEC_KEY_SAVESUBDIR, "", dat_Renamed, 256, userIniPath & "\" & INIFILE_NAME)
        dat_Renamed = dat_Renamed.Replace(vbNullChar, "")
        aSaveType = Trim(dat_Renamed)

        '2012/03/08<Add>
        dat_Renamed = Space(256)
        ' Only TimeDirType has a non-empty default. When the key or the file is absent,
        ' aTimeDirType becomes 3 while the other four values come back empty.
        return_code = GetPrivateProfileString(DESEC_SDF, DESEC_KEY_TIMEDIRTYPE, "3", dat_Renamed, 256, userIniPath & "\" & INIFILE_NAME)
        dat_Renamed = dat_Renamed.Replace(vbNullChar, "")
        aTimeDirType = Trim(dat_Renamed)

        Exit Function

Err_ReadIniSystem_Key:
        ReadIniSystem_Key = -1
        MessageBox.Show("File error '-290':" & vbCrLf & "It failed in reading BelviRo.ini file.", "File read error", MessageBoxButtons.OK, MessageBoxIcon.Warning)

    End Function

    '2024/12/12 Add↓
    Public Function ReadIniData_Key(ByRef aIdoCounts As String, _
                                      ByRef aKeidoCounts As String, _
                                      ByRef aCheck1 As String, _
                                      ByRef aCheck2 As String, _
                                      ByRef aDateStart As String, _
                                      ByRef aDateEnd As String, _
                                      ByRef aAllArea As String, _
                                      ByRef aIdoStart As String, _
                                      ByRef aIdoEnd As String, _
                                      ByRef aKeidoStart As String, _
                                      ByRef aKeidoEnd As String) As Integer

        ' Reads the eleven Data keys, each defaulting to an empty string. An INI file without a
        ' Data section therefore still returns 0, with every argument set to empty.
        Dim userIniPath As String
        Dim return_code As Integer
        Dim dat_Renamed As String

        userIniPath = Me.Common.Get_UserPath

        On Error GoTo Err_ReadIniFile_Key

        ReadIniData_Key = 0

        dat_Renamed = Space(256)

        'IdoCounts
        return_code = GetPrivateProfileString(DESEC_DAT, DESEC_KEY_IDOCNT, "", dat_Renamed, 256, userIniPath & "\" & INIFILE_NAME)
        dat_Renamed = dat_Renamed.Replace(vbNullChar, "")
        aIdoCounts = Trim(dat_Renamed)

        'KeidoCounts
        dat_Renamed = Space(256)
        ' Every key repeats the refill, read and strip steps. Adding a key means adding all three,
        ' or the buffer shortened by the previous key would be passed with nSize 256.
        return_code = GetPrivateProfileString(DESEC_DAT, DESEC_KEY_KEIDOCNT, "", dat_Renamed, 256, userIniPath & "\" & INIFILE_NAME)
        dat_Renamed = dat_Renamed.Replace(vbNullChar, "")
        aKeidoCounts = Trim(dat_Renamed)

        'Check1
        dat_Renamed = Space(256)
        return_code = GetPrivateProfileString(DESEC_DAT, DESEC_KEY_CHECK1, "", dat_Renamed, 256, userIniPath & "\" & INIFILE_NAME)
        dat_Renamed = dat_Renamed.Replace(vbNullChar, "")
        aCheck1 = Trim(dat_Renamed)

        'Check2
        dat_Renamed = Space(256)
        return_code = GetPrivateProfileString(DESEC_DAT, DESEC_KEY_CHECK2, "", dat_Renamed, 256, userIniPath & "\" & INIFILE_NAME)
        dat_Renamed = dat_Renamed.Replace(vbNullChar, "")
        aCheck2 = Trim(dat_Renamed)

        'DateStart
        dat_Renamed = Space(256)
        return_code = GetPrivateProfileString(DESEC_DAT, DESEC_KEY_DATEST, "", dat_Renamed, 256, userIniPath & "\" & INIFILE_NAME)
        dat_Renamed = dat_Renamed.Replace(vbNullChar, "")
        aDateStart = Trim(dat_Renamed)

        'DateEnd
        dat_Renamed = Space(256)
        return_code = GetPrivateProfileString(DESEC_DAT, DESEC_KEY_DATEED, "", dat_Renamed, 256, userIniPath & "\" & INIFILE_NAME)
        dat_Renamed = dat_Renamed.Replace(vbNullChar, "")
        aDateEnd = Trim(dat_Renamed)

        'AllArea
        dat_Renamed = Space(256)
        return_code = GetPrivateProfileString(DESEC_DAT, DESEC_KEY_ALLAREA, "", dat_Renamed, 256, userIniPath & "\" & INIFILE_NAME)
        dat_Renamed = dat_Renamed.Replace(vbNullChar, "")
        aAllArea = Trim(dat_Renamed)

        'IdoStart
        dat_Renamed = Space(256)
        return_code = GetPrivateProfileString(DESEC_DAT, DESEC_KEY_IDOST, "", dat_Renamed, 256, userIniPath & "\" & INIFILE_NAME)
        dat_Renamed = dat_Renamed.Replace(vbNullChar, "")
        aIdoStart = Trim(dat_Renamed)

        'IdoEnd
        dat_Renamed = Space(256)
        return_code = GetPrivateProfileString(DESEC_DAT, DESEC_KEY_IDOED, "", dat_Renamed, 256, userIniPath & "\" & INIFILE_NAME)
        dat_Renamed = dat_Renamed.Replace(vbNullChar, "")
        aIdoEnd = Trim(dat_Renamed)

        'KeidoStart
        dat_Renamed = Space(256)
        return_code = GetPrivateProfileString(DESEC_DAT, DESEC_KEY_KEIDOST, "", dat_Renamed, 256, userIniPath & "\" & INIFILE_NAME)
        dat_Renamed = dat_Renamed.Replace(vbNullChar, "")
        aKeidoStart = Trim(dat_Renamed)

        'KeidoEnd
        dat_Renamed = Space(256)
        return_code = GetPrivateProfileString(DESEC_DAT, DESEC_KEY_KEIDOED, "", dat_Renamed, 256, userIniPath & "\" & INIFILE_NAME)
        dat_Renamed = dat_Renamed.Replace(vbNullChar, "")
        aKeidoEnd = Trim(dat_Renamed)

        Exit Function

Err_ReadIniFile_Key:
        ReadIniData_Key = -1
        ' This uses the same message and code -290 as the other read methods, so only the return
        ' value tells the caller which read failed.
        MessageBox.Show("File error '-290':" & vbCrLf & "It failed in reading BelviRo.ini file.", "File read error", MessageBoxButtons.OK, MessageBoxIcon.Warning)

    End Function
    '2024/12/12 Add↑

    'INIファイル書込
    Public Function WriteIniPasswd_Key(ByVal aPasswd As String) As Integer

        ' Writes aPasswd, trimmed, as PasswdKey in the System section. The profile API creates the
        ' file, section and key when they are absent.
        Dim return_code As Integer
        Dim userIniPath As String
        userIniPath = Me.Common.Get_UserPath

        On Error GoTo Err_WriteIniPasswd_Key
        WriteIniPasswd_Key = 0

        ' -1 comes only from a runtime error in this method. The API reports its own outcome
        ' through return_code.
        return_code = WritePrivateProfileString(DESEC_SDF, _
            DESEC_KEY_PASSWD, Trim(aPasswd), _
            userIniPath & "\" & INIFILE_NAME)

        Exit Function

Err_WriteIniPasswd_Key:
        WriteIniPasswd_Key = -1
        MessageBox.Show("File error '-291':" & vbCrLf & "It failed in writing BelviRo.ini file.", "File write error", MessageBoxButtons.OK, MessageBoxIcon.Warning)

    End Function

    ''' <summary>
    ''' Writes the five System keys in the same order that ReadIniSystem_Key reads them. The
    ''' arguments are ByRef but only read, so the caller's strings are not trimmed in place.
    ''' </summary>
    Public Function WriteIniSystem_Key(ByRef aLoadDir As String, _
                                        ByRef aLoadType As String, _
                                        ByRef aSaveDir As String, _
                                        ByRef aSaveType As String, _
                                        ByRef aTimeDirType As String) As Integer

        Dim return_code As Integer
        Dim userIniPath As String
        userIniPath = Me.Common.Get_UserPath

        On Error GoTo Err_WriteIniSystem_Key

        WriteIniSystem_Key = 0

        ' Each key is written by its own call. An error after the first write leaves the earlier
        ' keys updated and the later ones unchanged, with nothing rolled back.
        return_code = WritePrivateProfileString(DESEC_SDF, _
            DESEC_KEY_LOADDIR, Trim(aLoadDir), _
            userIniPath & "\" & INIFILE_NAME)

        return_code = WritePrivateProfileString(DESEC_SDF, _
            DESEC_KEY_LOADSUBDIR, Trim(aLoadType), _
            userIniPath & "\" & INIFILE_NAME)

        return_code = WritePrivateProfileString(DESEC_SDF, _
            DESEC_KEY_SAVEDIR, Trim(aSaveDir), _
            userIniPath & "\" & INIFILE_NAME)

        return_code = WritePrivateProfileString(DESEC_SDF, _
            DESEC_KEY_SAVESUBDIR, Trim(aSaveType), _
            userIniPath & "\" & INIFILE_NAME)

        ' An empty aTimeDirType is stored as an empty value. The reader then returns it as empty
        ' rather than its default 3, because the key now exists.
        return_code = WritePrivateProfileString(DESEC_SDF, _
            DESEC_KEY_TIMEDIRTYPE, Trim(aTimeDirType), _
            userIniPath & "\" & INIFILE_NAME)

        Exit Function

Err_WriteIniSystem_Key:
        WriteIniSystem_Key = -1
        MessageBox.Show("File error '-291':" & vbCrLf & "It failed in writing BelviRo.ini file.", "File write error", MessageBoxButtons.OK, MessageBoxIcon.Warning)

    End Function

    '2024/12/12 Add↓
    Public Function WriteIniData_Key(ByRef aIdoCounts As String, _
                                        ByRef aKeidoCounts As String, _
                                        ByRef aCheck1 As String, _
                                        ByRef aCheck2 As String, _
                                        ByRef aDateStart As String, _
                                        ByRef aDateEnd As String, _
                                        ByRef aAllArea As String, _
                                        ByRef aIdoStart As String, _
                                        ByRef aIdoEnd As String, _
                                        ByRef aKeidoStart As String, _
                                        ByRef aKeidoEnd As String) As Integer

        ' Writes the eleven Data keys one call at a time, in the order ReadIniData_Key reads them.
        ' Values are stored as the trimmed strings with no format checks, and a failure partway
        ' leaves the earlier keys already written.
        Dim return_code As Integer
        Dim userIniPath As String
        userIniPath = Me.Common.Get_UserPath

        On Error GoTo Err_WriteIniData_Key

        WriteIniData_Key = 0

        ' Trim here matches the Trim on read, so surrounding spaces never survive a save and load.
        return_code = WritePrivateProfileString(DESEC_DAT, _
            DESEC_KEY_IDOCNT, Trim(aIdoCounts), _
            userIniPath & "\" & INIFILE_NAME)

        return_code = WritePrivateProfileString(DESEC_DAT, _
            DESEC_KEY_KEIDOCNT, Trim(aKeidoCounts), _
            userIniPath & "\" & INIFILE_NAME)

        return_code = WritePrivateProfileString(DESEC_DAT, _
            DESEC_KEY_CHECK1, Trim(aCheck1), _
            userIniPath & "\" & INIFILE_NAME)

        return_code = WritePrivateProfileString(DESEC_DAT, _
            DESEC_KEY_CHECK2, Trim(aCheck2), _
            userIniPath & "\" & INIFILE_NAME)

        return_code = WritePrivateProfileString(DESEC_DAT, _
            DESEC_KEY_DATEST, Trim(aDateStart), _
            userIniPath & "\" & INIFILE_NAME)

        return_code = WritePrivateProfileString(DESEC_DAT, _
            DESEC_KEY_DATEED, Trim(aDateEnd), _
            userIniPath & "\" & INIFILE_NAME)

        return_code = WritePrivateProfileString(DESEC_DAT, _
            DESEC_KEY_ALLAREA, Trim(aAllArea), _
            userIniPath & "\" & INIFILE_NAME)

        return_code = WritePrivateProfileString(DESEC_DAT, _
            DESEC_KEY_IDOST, Trim(aIdoStart), _
            userIniPath & "\" & INIFILE_NAME)

        return_code = WritePrivateProfileString(DESEC_DAT, _
            DESEC_KEY_IDOED, Trim(aIdoEnd), _
            userIniPath & "\" & INIFILE_NAME)

        return_code = WritePrivateProfileString(DESEC_DAT, _
            DESEC_KEY_KEIDOST, Trim(aKeidoStart), _
            userIniPath & "\" & INIFILE_NAME)

        return_code = WritePrivateProfileString(DESEC_DAT, _
            DESEC_KEY_KEIDOED, Trim(aKeidoEnd), _
            userIniPath & "\" & INIFILE_NAME)

        Exit Function

Err_WriteIniData_Key:
        WriteIniData_Key = -1
        ' All three write methods share code -291, so this box does not say which group of keys
        ' failed.
        MessageBox.Show("File error '-291':" & vbCrLf & "It failed in writing BelviRo.ini file.", "File write error", MessageBoxButtons.OK, MessageBoxIcon.Warning)

    End Function
    '2024/12/12 Add↑

End Class
