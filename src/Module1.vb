' Collects the program's shared pieces in one module: entry points in two native DLLs plus
' FindWindow and Sleep from Windows, fixed-layout structures marshalled to and from those entry
' points, and many public module-level variables that any part of the program can read and
' overwrite. Several helpers pass data through these globals instead of parameters. JST_to_UTC
' reads ymd_jst and hhmm_jst and writes ymd_utc and hhmm_utc. count_file_rec_sub reads
' count_file_rec_filename and writes count_file_rec. fStrCut and fNullCut are self-contained
' string helpers for fixed byte-width Shift_JIS text and for null-terminated text.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Text
Imports System.IO


Module Module1

    '---------------------------------------------------------------------
    '              Declaration
    '---------------------------------------------------------------------
    '  Hamlog50.dll のもの
    Public Declare Function MakeIndex Lib _
     "Hamlog50.dll" (ByVal s As String, ByVal k As String, ByVal i As String) As Integer
    ''' <summary>
    ''' The header structure is passed by reference, so the native side can write into the caller's
    ''' TDBFh. The globals tth and thh are declared for this argument.
    ''' </summary>
    Public Declare Function dbf_open Lib _
        "Hamlog50.dll" (ByVal s As String, ByRef d As TDBFh) As Integer
    Public Declare Sub dbf_close Lib _
        "Hamlog50.dll" (ByRef d As TDBFh)
    Public Declare Function dbf_rcount Lib _
        "Hamlog50.dll" (ByRef d As TDBFh) As Integer

    ''' <summary>
    ''' Declare marshals a Boolean return as a 4-byte Win32 BOOL, so any nonzero value from the DLL
    ''' reads as True.
    ''' </summary>
    Public Declare Function SetDbsShare Lib _
        "Hamlog50.dll" (ByVal i As Integer) As Boolean

    '  THW2VBNET.DLL のもの
    Public Declare Function InitHamlogDLL Lib _
        "THW2VBNET.dll" () As Integer
    Public Declare Sub DoneHamlogDLL Lib _
        "THW2VBNET.dll" ()

    ''' <summary>
    ''' Declare defaults to ANSI marshalling, and the LPStr attribute makes this explicit: the path
    ''' string reaches the DLL as a null-terminated single-byte-encoded pointer.
    ''' </summary>
    Public Declare Function HamlogOpen Lib _
        "THW2VBNET.dll" (ByVal handle As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal f As String, ByVal v As Integer) As Integer

    Public Declare Sub HamlogClose Lib _
        "THW2VBNET.dll" (ByVal handle As Integer, ByVal i As Integer)

    ''' <summary>
    ''' Only the last argument is ByRef, so the DLL can write an Integer back into the caller's
    ''' variable. The globals Vsd and Vrecno are listed as this call's parameters.
    ''' </summary>
    Public Declare Function THW_update Lib _
        "THW2VBNET.dll" (ByVal handle1 As Integer, ByVal handle2 As Integer, _
        ByVal r As Integer, ByVal p As Integer, ByRef m As Integer) As Integer

    Public Declare Function THW_read Lib _
        "THW2VBNET.dll" (ByVal handle As Integer, ByVal n As Integer, ByVal i As _
        Integer) As Integer

    ''' <summary>
    ''' As with THW_update, the final ByRef Integer receives a value written by the native side.
    ''' </summary>
    Public Declare Function THW_append Lib _
        "THW2VBNET.dll" (ByVal handle As Integer, ByVal n As Integer, ByRef _
        i As Integer) As Integer

    Public Declare Function THW_skip Lib _
        "THW2VBNET.dll" (ByVal handle As Integer, ByVal n As Integer, ByVal _
        i As Integer) As Integer

    Public Declare Function THW_seek Lib _
        "THW2VBNET.dll" (ByVal handle As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal s As String, ByVal _
        i As Integer) As Integer

    Public Declare Function THW_top Lib _
        "THW2VBNET.dll" (ByVal handle As Integer, ByVal i As Integer) As Integer

    Public Declare Function THW_btm Lib _
        "THW2VBNET.dll" (ByVal handle As Integer, ByVal i As Integer) As Integer

    Public Declare Function THW_flush Lib _
        "THW2VBNET.dll" (ByVal handle As Integer) As Integer

    ''' <summary>
    ''' The StringBuilder is marshalled as an ANSI output buffer sized from its capacity. The shared
    ''' readbuffer is created with capacity 1000 for this, so buffersize should stay within that
    ''' capacity.
    ''' </summary>
    Public Declare Function THWVB_ReadBuffer Lib _
        "THW2VBNET.dll" (<MarshalAs(UnmanagedType.LPStr)> ByVal s As StringBuilder, ByVal buffersize As Integer, ByVal handle As Integer, ByVal index As Integer) As Integer

    ''' <summary>
    ''' The last parameter is a 16-bit Short. Passing a wider value from calling code needs an
    ''' explicit conversion.
    ''' </summary>
    Public Declare Function THWVB_SetBuffer Lib _
        "THW2VBNET.dll" (ByVal handle As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal s As String _
        , ByVal i As Short) As Integer

    Public Declare Function THWVB_CopyBuffer Lib _
        "THW2VBNET.dll" (ByVal handle_dst As Integer, ByVal _
        handle_src As Integer) As Integer

    ' WindowのハンドルIDを検索
    <DllImport("user32.dll", EntryPoint:="FindWindow")> _
    Public Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    End Function

    ''' <summary>
    ''' Blocks the calling thread for the given milliseconds. Called from the UI thread, it freezes
    ''' the form for that time.
    ''' </summary>
    Declare Sub Sleep Lib "kernel32" (ByVal milliseconds As Integer)


    ''' <summary>
    ''' The trailing backslash lets callers append a bare file name directly.
    ''' </summary>
    Public strPath As String = Application.StartupPath & "\"

    '---------------------------------------------------------------------
    '              Constant
    '---------------------------------------------------------------------

    Public ver As String = "0.15"
    Public get_ver As String

    Public IsQSOdata As Integer = 16

    Public ffpp4 As Integer

    Public KAKUNIN_NO As Integer = 16

    ' 送信時
    Public SUBMODE_to_MODE As String

    Public Th1 As Integer = 0
    Public Th2 As Integer = 1

    Public Th As Integer = 0

    ' file path position
    Public MyCallsign_fp As Integer = 0
    Public Password_fp As Integer = 0
    Public QSL_fp As Integer = 0
    Public hdb_fp As Integer = 0

    ''' <summary>
    ''' These are preallocated space-filled strings of fixed length, 256, 256 and 56 characters.
    ''' </summary>
    Public sss As String = New String(" "c, 256)
    Public ssss As String = New String(" "c, 256)
    Public wstr As String = New String(" "c, 56)

    Private hdb_dat(17) As String
    Public Hamlog_hdb_ary(100, 16) As String


    '---------------------------------------------------------------------
    '              Type
    '---------------------------------------------------------------------

    '------------- Hamlog Data base Header ------------------------------
    Structure TDBFh
        ''' <summary>
        ''' Fields marshal in declaration order under the default sequential layout: a 4-byte inline
        ''' array, four Int32 values, then a 260-byte inline array. This order and these sizes must
        ''' match what the DLL reads and writes.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=4)> <VBFixedArray(4)> Dim lupdt() As Byte

        Dim Rcount As Integer
        Dim hsize As Integer
        Dim recnm As Integer
        Dim fHdl As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=260)> <VBFixedArray(260)> Dim Temp() As Byte
        ''' <summary>
        ''' A declared structure starts with its arrays as Nothing, because VBFixedArray only sizes
        ''' them for VB file I/O. Initialize allocates them with ReDim, which takes upper bounds
        ''' rather than lengths.
        ''' </summary>
        Public Sub Initialize()
            ReDim lupdt(4)
            ReDim Temp(260)
        End Sub
    End Structure

    Public Hamlog_hdb_path As String
    Public Hamlog_mst_path As String
    Public Hamlog_csv_path As String
    ' interface of Hamlog dll ..........................
    Public tth As TDBFh ' parameter for hamlog_dbf_open()

    '------------- Hamlog Index file Header -----------------------------
    Structure TIDXh
        ''' <summary>
        ''' This follows the same pattern as TDBFh: two Int32 fields followed by an inline 260-byte
        ''' block, with Initialize allocating the block.
        ''' </summary>
        Dim p As Integer
        Dim fHdl As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=260)> <VBFixedArray(260)> Dim Temp() As Byte
        Public Sub Initialize()
            ReDim Temp(260)
        End Sub
    End Structure

    '------------- Hamlog Log Data --------------------------------------
    Structure TThLog
        ''' <summary>
        ''' The whole record is one opaque inline byte block of 3927 bytes. Any field access must
        ''' index into Qso by byte offset.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=3927)> <VBFixedArray(3927)> Dim Qso() As Byte
        Public Sub Initialize()
            ReDim Qso(3927)
        End Sub
    End Structure

    Structure TJccgMas
        ''' <summary>
        ''' This is a single inline 55-byte block, allocated by Initialize like the other marshalled
        ''' structures.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=55)> <VBFixedArray(55)> Dim buff() As Byte
        Public Sub Initialize()
            ReDim buff(55)
        End Sub
    End Structure

    ''' <summary>
    ''' Holds one record as plain strings, one field per column, with no marshalling attributes, so
    ''' it is used only on the managed side.
    ''' </summary>
    Public Structure Hamlog_hdb

        Dim Calls As String
        Dim ymd As String
        Dim hhmm As String
        Dim his As String
        Dim my As String
        Dim freq As String
        Dim mode As String
        Dim code As String
        Dim gl As String
        Dim qsl As String
        Dim qra As String
        Dim qth As String
        Dim rmks1 As String
        Dim rmks2 As String
        Dim dx As String
    End Structure

    Private hdb() As Hamlog_hdb

    '---------------------------------------------------------------------
    '              Variable
    '---------------------------------------------------------------------

    Public ifname As String    'dbf filename
    Public rd As Integer   'data of database (Read)
    Public sd As Integer   '        of database  (Send)
    Public mes As Integer            'message flag
    Public Dchk As Integer
    Public Tchk As Integer
    Public Inid As Integer           ' using Hamlog_InitHamlogDLL
    Public Rno As Integer
    Public success As Integer
    Public datastring As String
    Public index As Integer
    Public MyCallsign As String
    ' interface of Hamlog dll ..........................
    Public Hamlog_str As String
    Public Hamlog_mst_flag As Integer
    Public Hamlog_mst_str As String
    Public Hamlog_dx0_flag As Integer
    Public Hamlog_dx0_str As String
    Public hamlogpath As String
    Public thw_path As String
    ' interface of Hamlog dll ..........................
    Public thh As TDBFh ' parameter for hamlog_dbf_open()
    Public thlog As TThLog
    ' interface of Hamlog dll ..........................
    Public Hwnd1 As Integer
    Public recno As Integer
    Public read_recno As Integer
    'THW_updateでのパラメータ
    Public Vsd As Integer
    Public Vrecno As Integer
    Public f As String, c As Integer, cc As Integer, sc As Integer
    ' 呼び出し符号名
    Public key_ As String
    Public get_calls As String  ' 取得するQSO毎のコールサイン配列
    Public cc_mae As Integer
    'Hamlog_dx0_dbfの格納場所
    Public Hamlog_dx0_path As String
    Public s_fp As Integer
    Public e_fp As Integer
    Public ss As String
    Public web_flag As Integer
    Public URL As String
    Public UpdateQsoData As String
    Public update_flag As Integer
    Public append_flag As Integer
    Public out_rec As Integer
    Public Sts As Short
    Public Param As String
    Public in_file As String
    Public in_file_hdb As String
    Public in_file_adi As String
    Public in_file_disp As String
    Public out_file As String
    Public Pending_flag As Integer
    Public today_str As String
    Public QSL_rcvd_str As String
    Public in_file_hdb_rec As Integer
    Public in_file_adi_rec As Integer
    Public Form_flag As Integer           ' phase of work
    Public NO_read_Hamlog_hdb_flag As Integer    ' if == 0 read Hamlog_hdb
    Public file_type As String
    Public disp_file_name As String
    Public newadd_lotwreport_csv As String
    Public sTime0 As DateTime
    Public sTime1 As Single
    Public eTime0 As DateTime
    Public eTime1 As Single
    Public s_Time0 As DateTime
    Public s_Time1 As Single
    Public e_Time0 As DateTime
    Public e_Time1 As Single
    Public count_file_rec As Integer
    Public count_file_rec_filename As String
    'lotwreport_csv_rewrite
    Public ymd_jst As String
    Public hhmm_jst As String
    Public ymd_utc As String
    Public hhmm_utc As String
    Public key_mae As String
    Public tmp_mae As String

    Public mode_c As String
    Public freq_c As String
    Public mode As String
    Public band As String
    Public band_c As String
    Public qsl_c As String
    Public gl_c As String
    Public qra_c As String
    Public qth_c As String
    Public rmk1_c As String
    Public rmk2_c As String

    Public ymd_utc_mae As String
    Public hhmm_utc_mae As String
    Public ymd_utc_ato As String
    Public hhmm_utc_ato As String

    Public lotw_ymd_utc_mae As String
    Public lotw_hhmm_utc_mae As String
    Public lotw_ymd_utc_ato As String
    Public lotw_hhmm_utc_ato As String

    Public ymd_org As String
    Public hhmm_org As String

    Public lotwreport_csv_rec As Integer

    Public cty As String
    Public dxcc As String
    Public Calls_c As String
    Public ymd_c As String
    Public hhmm_c As String
    Public yy_c As String
    Public call_tmp As String

    Public login_id_ As String
    Public call_c As String
    Public code_c As String
    Public date_c As String
    Public time_c As String
    Public qsl_rcvd_c As String
    Public dxcc_c As String
    Public dx_c As String
    Public entity_name As String

    'logファイルのファイル名
    Public fileName As String
    Public fileName1 As String
    Public fileName2 As String
    Public fileName3 As String
    Public fileName4 As String
    Public fileName5 As String
    Public fileName6 As String
    Public fileName7 As String
    Public fileName8 As String
    Public fileName10 As String
    Public fileName14 As String
    Public fileName40 As String


    'logファイル、DBファイルのファイル番号
    Public fileNo1 As Integer = FreeFile()
    Public fileNo2 As Integer = FreeFile() + 1
    Public fileNo3 As Integer = FreeFile() + 2
    Public fileNo4 As Integer = FreeFile() + 3
    Public fileNo5 As Integer = FreeFile() + 4
    Public fileNo6 As Integer = FreeFile() + 5
    Public fileNo7 As Integer = FreeFile() + 6
    Public fileNo8 As Integer = FreeFile() + 7
    Public fileNo10 As Integer = FreeFile() + 10
    Public fileNo14 As Integer = FreeFile() + 13
    Public fileNo40 As Integer = FreeFile() + 40
    Public fileNo30 As Integer = FreeFile() + 30

    Public band_fp_ary(20) As String
    Public mode_fp_ary(10) As String

    Public error_log_flag As Integer
    Public ttmp As String
    Public tmp As String
    Public buf As String
    Public tmp1 As String, tmp2 As String, tmp3 As String, tmp4 As String, tmp5 As String
    Public tmp6 As String
    Public tmp7 As String, tmp8 As String, tmp9 As String
    Public buf1 As String, buf2 As String, buf3 As String, buf4 As String, buf5 As String
    Public buf6 As String
    Public fp As Integer, fp1 As Integer, fp2 As Integer, fp3 As Integer, fp4 As Integer
    Public fp5 As Integer
    Public tbuf As String
    Public tbuf1 As String
    Public tbuf2 As String
    Public tbuf3 As String
    Public LineCount As Integer = 0
    ''' <summary>
    ''' This is the shared output buffer for THWVB_ReadBuffer. Its capacity of 1000 bounds what a
    ''' single read can return.
    ''' </summary>
    Public readbuffer As New StringBuilder(1000)
    Public page As String
    Public page_ok As String
    'Timer1のタイミング設定
    Public Timer1_fp As Integer = 0
    Public buf0 As String
    Public tmp0 As String
    Public lbuf0 As String
    Public lbuf1 As String
    Public lbuf2 As String
    Public lbuf3 As String
    Public key_hdb_mae As String
    Public key_hdb_ato As String
    Public key_lotw As String
    Public key_lotw_mae As String
    Public key_lotw_ato As String
    Public lotw_tmp As String
    Public key_lotw_band_mode As String
    Public hdb_date_org As String
    Public Match_OK_hdb_csv_rec As Integer
    Public Match_NG_lotw_csv_rec As Integer
    Public need_update_hdb_csv_rec As Integer
    Public need_get_suu As Integer
    Public APP_LoTW_OWNCALL As String
    Public APP_LoTW_OWNCALL_adi As String
    Public edit_QSL_mark As String

    Public amari As Integer
    Public shou As Integer
    Public Password As String

    'Webからのダウンロードのための開始日
    Public get_date_before As String
    Public CheckBox1_Checked_str As String

    Private DataTbl(17) As String
    Private u_DataTbl(17) As String

    Public find_flag As Integer

    Public l_call As String
    Public l_band As String
    Public l_mode As String
    Public l_submode As String
    Public l_date_j As String
    Public l_date_u As String
    Public l_rc As String

    Public l_key As String
    Public h_key As String

    Public lbuf As String
    Public hbuf As String

    Public h_call As String
    Public h_band As String
    Public h_mode As String
    Public h_date_j As String
    Public h_date_u As String
    Public h_date_org As String
    Public h_rc As String

    Public last_QSLs As String
    Public last_QSOs As String
    Public now_QSLs As String
    Public now_QSOs As String
    Public now_QSLs_val As Integer
    Public now_QSOs_val As Integer

    'Hamlog50.ini (Myfile)
    Public last_logon_date As String
    Public now_logon_date As String
    Public last_update_date As String
    Public now_update_date As String
    Public now_get_yyyy As String
    Public now_get_mm As String
    Public now_get_dd As String

    ''' <summary>
    ''' These are public module-level counters. Any procedure that uses i or j without declaring its
    ''' own shares and overwrites the same value.
    ''' </summary>
    Public i As Integer
    Public j As Integer

    ''' <summary>
    ''' Returns Mystring fitted to exactly nLen Shift_JIS bytes. Shorter text is padded with spaces,
    ''' and longer text is cut at the byte level.
    ''' </summary>
    Public Function fStrCut(ByVal Mystring As String, ByVal nLen As Integer) As String
        Dim bytemystr As Byte()
        Dim enc As System.Text.Encoding

        Dim uniCodeToSJIS_Count As Integer
        Dim wtext As String

        ' A Nothing or empty input, or a non-positive nLen, is replaced by "---- ". With nLen 0
        ' the result is an empty string, because zero bytes are decoded. A negative nLen makes
        ' GetString throw.
        If Mystring Is Nothing Then Mystring = "---- "
        If nLen < 1 Or Mystring.Length < 1 Then Mystring = "---- "

        enc = Encoding.GetEncoding("Shift_JIS")
        uniCodeToSJIS_Count = enc.GetByteCount(Mystring)

        ' PadRight counts characters, so the target length subtracts the extra bytes of
        ' double-byte characters. For example, two kanji plus "A" is 3 characters and 5 bytes.
        ' With nLen 8 the string pads to 8-(5-3)=6 characters, which is 8 bytes.
        If uniCodeToSJIS_Count <= nLen Then
            Return Mystring.PadRight(nLen - (uniCodeToSJIS_Count - Mystring.Length), " "c)
        Else
            ' Decoding only the first nLen bytes can end in the middle of a double-byte character.
            bytemystr = enc.GetBytes(Mystring)
            wtext = enc.GetString(bytemystr, 0, nLen)
            ' If the decoded text ends in a null or '・', whether from a genuine '・' at the cut or
            ' from a split double-byte character, one byte fewer is decoded and a single space
            ' appended in its place.
            If wtext.EndsWith(vbNullChar) Or wtext.EndsWith("・") Then
                wtext = enc.GetString(bytemystr, 0, nLen - 1) & " "
            End If
            Return wtext
        End If

    End Function

    ''' <summary>
    ''' Returns the text before the first null character, or the whole string if it has none. ByRef
    ''' is declared, but the argument is not changed. For "AB" &amp; vbNullChar &amp; "C", InStr
    ''' gives 3 and Left keeps "AB".
    ''' </summary>
    Public Function fNullCut(ByRef myString As String) As String
        Dim p As Integer

        p = InStr(myString, vbNullChar)
        If p > 0 Then
            fNullCut = Left(myString, p - 1)
        Else
            fNullCut = myString
        End If
    End Function
    ''' <summary>
    ''' Counts the lines of the file named in count_file_rec_filename and stores the count in
    ''' count_file_rec. Along the way it overwrites the globals fileName1, fp3 and tmp. An empty
    ''' file yields 0.
    ''' </summary>
    Public Sub count_file_rec_sub()
        fileName1 = count_file_rec_filename
        ' The file is read with the system's default ANSI code page. If the file is missing, the
        ' constructor throws before the Try, so the exception reaches the caller unchanged.
        Dim sr As New StreamReader(fileName1, _
            System.Text.Encoding.Default)
        Try
            fp3 = 0
            ' Peek returns -1 at end of file, so each loop pass consumes exactly one line,
            ' including a last line with no newline.
            While sr.Peek <> -1
                tmp = sr.ReadLine()
                fp3 += 1
            End While
            sr.Close()
            count_file_rec = fp3
        Finally
            If Not sr Is Nothing Then
                sr.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the number of lines without touching any globals. Unlike count_file_rec_sub, the
    ''' encoding is detected from the byte-order mark, with UTF-8 as the default.
    ''' </summary>
    Function GetLinesOfTextFile(ByVal FileName As String) As Integer
        Dim objSR As System.IO.StreamReader
        Dim intLineCount As Integer
        ' A missing file throws here. The reader is closed only after a successful read loop,
        ' because there is no Try block.
        objSR = New System.IO.StreamReader(FileName)
        Do Until objSR.Peek() < 0
            objSR.ReadLine()
            intLineCount = intLineCount + 1
        Loop
        objSR.Close()
        Return intLineCount
    End Function


    ''' <summary>
    ''' Converts the JST date in ymd_jst (yyyy/MM/dd) and time in hhmm_jst (HH:mm) into the globals
    ''' ymd_utc and hhmm_utc, appending "U" to the time.
    ''' </summary>
    Public Sub JST_to_UTC()
        Dim date1(3) As Integer
        Dim tim1(3) As Integer
        Dim spl_ary() As String
        Dim dt As DateTime

        ' Val turns each part into a number, so "08" becomes 8. A string without three "/" parts
        ' makes the index past the end throw.
        spl_ary = Split(ymd_jst, "/")
        date1(0) = Val(spl_ary(0))
        date1(1) = Val(spl_ary(1))
        date1(2) = Val(spl_ary(2))

        spl_ary = Split(hhmm_jst, ":")
        tim1(0) = Val(spl_ary(0))
        tim1(1) = Val(spl_ary(1))
        tim1(2) = 0
        ' Seconds are always zero. An impossible date or time, such as month 13, makes the
        ' DateTime constructor throw.
        dt = New DateTime(date1(0), date1(1), date1(2), tim1(0), tim1(1), tim1(2))
        ' The DateTime has Unspecified kind, so ConvertTimeToUtc treats it as the machine's local
        ' time. The result is a JST shift only when the local zone is UTC+9: for example, 08:30 on
        ' one day becomes 23:30U on the previous day.
        Dim convertDt As DateTime = TimeZoneInfo.ConvertTimeToUtc(dt)

        ymd_utc = Format(convertDt, "yyyy/MM/dd")
        hhmm_utc = Format(convertDt, "HH:mm") & "U"
    End Sub

End Module
