' Reads and writes the program's settings in LoTW2Thw.ini under strPath through the Win32
' profile-string functions. GetIni and PutIni wrap the two declared API calls. ini_write and
' ini_read move every setting between shared variables and the file, grouped into the Config,
' lotwreport_adi, logon, update and QSL_mark sections.
Imports System
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Constants

Module ini
    ''' <summary>
    ''' The A aliases are the ANSI entry points, so strings are converted through the system code
    ''' page in both directions.
    ''' </summary>
    Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" Alias _
        "WritePrivateProfileStringA" (ByVal lpAppName As String, _
        ByVal lpKeyName As String, ByVal lpString As String, _
        ByVal lpFileName As String) As Integer
    Declare Function GetPrivateProfileString Lib "KERNEL32.DLL" Alias _
        "GetPrivateProfileStringA" _
        (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, _
         ByVal lpReturnedString As String, ByVal nSize As Integer, _
         ByVal lpFileName As String) As Integer
    '-------------------------------------------------------------------------------
    'データIO
    Public Function GetIni(ByVal ApName As String, _
    ByVal KeyName As String, ByVal Defaults As String, _
    ByVal Filename As String) As String
        Dim str As String
        ' The API fills a caller-supplied buffer, so 255 spaces are reserved first. It writes at
        ' most nSize minus one characters plus a terminating null, so longer values come back cut
        ' short.
        str = Space(255)
        GetPrivateProfileString(ApName, KeyName, Defaults, str, _
            Len(str), Filename)
        ' The result is the text up to the first null. For example, JA1ABC followed by Chr(0) and
        ' spaces gives JA1ABC. A missing key or section returns Defaults.
        GetIni = Left(str, InStr(str, Chr(0)) - 1)
    End Function
    Public Sub PutIni(ByVal ApName As String, _
    ByVal KeyName As String, ByVal Param As String, _
    ByVal Filename As String)
        ' The API's return value is not checked. The file, section and key are created if absent.
        WritePrivateProfileString(ApName, KeyName, Param, Filename)
    End Sub

    '-------------------------------------------------------------------------------
    Public Sub ini_write()

        ' Each PutIni call opens and writes the file separately, so a failure partway through
        ' leaves the earlier keys already written.
        PutIni("Config", "ver", ver, strPath & "LoTW2Thw.ini")                                  'Ver
        PutIni("Config", "MyCallsign", MyCallsign, strPath & "LoTW2Thw.ini")                    'MyCallsign
        PutIni("Config", "Password", Password, strPath & "LoTW2Thw.ini")                        'Password
        PutIni("Config", "hamlogpath", hamlogpath, strPath & "LoTW2Thw.ini")                    'hamlogpath

        PutIni("lotwreport_adi", "get_date_before", get_date_before, strPath & "LoTW2Thw.ini")  'lotwreport_adi get_date_before

        PutIni("logon", "last_QSOs", last_QSOs, strPath & "LoTW2Thw.ini")                       'logon last_QSOs
        PutIni("logon", "last_QSLs", last_QSLs, strPath & "LoTW2Thw.ini")                       'logon last_QSLs
        PutIni("logon", "now_QSOs", now_QSOs, strPath & "LoTW2Thw.ini")                       'logon now_QSOs
        PutIni("logon", "now_QSLs", now_QSLs, strPath & "LoTW2Thw.ini")                       'logon now_QSLs
        PutIni("logon", "last_logon_date", last_logon_date, strPath & "LoTW2Thw.ini")           'logon last_logon_date
        PutIni("logon", "now_logon_date", now_logon_date, strPath & "LoTW2Thw.ini")           'logon now_logon_date

        PutIni("update", "last_update_date", last_update_date, strPath & "LoTW2Thw.ini")        'update last_update_date
        PutIni("update", "now_update_date", now_update_date, strPath & "LoTW2Thw.ini")        'update now_update_date

        PutIni("QSL_mark", "edit_QSL_mark", edit_QSL_mark, strPath & "LoTW2Thw.ini")            'QSL_mark

        ' SUBMODE_to_MODE lives in the Config section like the first four keys, even though it is
        ' written last.
        PutIni("Config", "SUBMODE_to_MODE", SUBMODE_to_MODE, strPath & "LoTW2Thw.ini")

    End Sub

    '-------------------------------------------------------------------------------
    Public Sub ini_read()

        ' The stored version is read into get_ver rather than ver, so reading settings never
        ' replaces the running ver value.
        get_ver = GetIni("Config", "ver", "", strPath & "LoTW2Thw.ini")                             ' Ver
        MyCallsign = GetIni("Config", "MyCallsign", "", strPath & "LoTW2Thw.ini")                   ' MyCallsign
        Password = GetIni("Config", "Password", "", strPath & "LoTW2Thw.ini")                       ' Password
        hamlogpath = GetIni("Config", "hamlogpath", "", strPath & "LoTW2Thw.ini")                   ' hamlogpath

        get_date_before = GetIni("lotwreport_adi", "get_date_before", "", strPath & "LoTW2Thw.ini") ' lotwreport_adi get_date_before

        ' Every key defaults to an empty string when it is missing, so a first run with no file
        ' leaves all these variables empty.
        last_QSOs = GetIni("logon", "last_QSOs", "", strPath & "LoTW2Thw.ini")                   ' logon last_QSOs
        last_QSLs = GetIni("logon", "last_QSLs", "", strPath & "LoTW2Thw.ini")                   ' logon last_QSLs
        now_QSOs = GetIni("logon", "now_QSOs", "", strPath & "LoTW2Thw.ini")                   ' logon now_QSOs
        now_QSLs = GetIni("logon", "now_QSLs", "", strPath & "LoTW2Thw.ini")                   ' logon now_QSLs
        last_logon_date = GetIni("logon", "last_logon_date", "", strPath & "LoTW2Thw.ini")          ' logon last_logon_date
        now_logon_date = GetIni("logon", "now_logon_date", "", strPath & "LoTW2Thw.ini")          ' logon now_logon_date

        last_update_date = GetIni("update", "last_update_date", "", strPath & "LoTW2Thw.ini")       ' update last_update_date
        now_update_date = GetIni("update", "now_update_date", "", strPath & "LoTW2Thw.ini")       ' update now_update_date

        edit_QSL_mark = GetIni("QSL_mark", "edit_QSL_mark", "", strPath & "LoTW2Thw.ini")           ' QSL_mark edit_QSL_mark

        SUBMODE_to_MODE = GetIni("Config", "SUBMODE_to_MODE", "", strPath & "LoTW2Thw.ini")          ' Config SUBMODE_to_MODE
    End Sub

End Module
