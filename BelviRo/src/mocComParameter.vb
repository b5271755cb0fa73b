' Declares shared application state as public fields of a VB module, so every form and routine in
' the project reads and writes the same values without qualification or creating an instance. No
' field has an initializer, so strings start as Nothing, Booleans as False, numbers as zero and
' dates as the default Date until other code assigns them. Option Strict Off lets code assign
' these fields through implicit narrowing conversions.
Option Strict Off
Option Explicit On


Imports System.Drawing

Public Module mocComParameter

    Public gSoftWare_String As String
    Public gVersion_String As String
    Public gOptions_String As String
    Public gVer_String As String
    Public gVersion_Demo As Boolean
    Public gAppName_String As String
    Public gProtect_Flag As String
    Public gDemo_LastDate As String

    Public gTyrSirialGrup As String
    Public gTyrSirialNumber As String

    Public gToolTip_Help As Boolean

    ''' <summary>
    ''' Despite its constant-style name this is an ordinary mutable field, and it holds Nothing
    ''' until assigned.
    ''' </summary>
    Public DEF_OUTPUT_DIR As String
    Public gAppPath As String

    Public gStdDir As String
    Public gOpenDlgTitle As String
    Public gOpenDlgFormat As String
    Public gOpenDlgFormat1 As String
    Public gNow_CSV_File As String
    Public gDATA_DateSt As Date
    Public gDATA_DateEd As Date
    Public glblSubFile As String

    Public glblDir As String
    Public glblDir2 As String
    Public glblOutType As String
    Public glblOutTypeIdx As Integer
    Public glblOutTimeDirType As Integer


    Public glblDIdo As String
    Public glblDKeido As String
    Public glblJapan2World As String
    Public glblJapan2WorldIdx As Integer
    Public glblDelFlag As String
    Public glblDelFlagIdx As Integer
    Public glblDateSt As String
    Public glblDateEd As String
    Public glblIdoSt As String
    Public glblIdoEd As String
    Public glblKeidoSt As String
    Public glblKeidoEd As String
    Public gOk_CancelFlag As Boolean

    Public gtxtIdoCnt As String
    Public gtxtKeidoCnt As String

    Public gLocationXY As Drawing.Point

    Public pIdoSt As Double
    Public pIdoEd As Double
    Public pKeidoSt As Double
    Public pKeidoEd As Double

    Public gEXEC_Stop_Flag As Boolean
    Public gSAVE_DirCSV_KillFlag As Boolean
    Public gCSV_FileType As Integer
    Public gVIEW_AppendData As Integer
    Public gVIEW_DateTimeSt As String
    Public gVIEW_DateTimeEd As String
    Public gVIEW_SET_DateTime As String
    Public gVIEW_BoxSize As Double
    ''' <summary>
    ''' Starts as Nothing, so any member access before an instance is assigned throws a
    ''' NullReferenceException.
    ''' </summary>
    Public ComParam As clsComParameter
End Module
