' Holds the program's shared state as public module-level fields and arrays, along with Win32 and
' winmm declarations and helpers that slice strings by byte count. The rest of the program reads
' and writes these fields directly, so any reader depends on some earlier routine having filled
' them. MidB is the core of the byte helpers: LeftB and RightB call it, and the Ansi variants wrap
' those calls in StrConv round trips. LenB counts bytes in code page 932, while MidB counts a
' character as two bytes whenever Asc returns a value outside 0 to 255.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Windows.Forms.Cursors
Imports System.Windows.Forms.DialogResult
Imports Microsoft.VisualBasic.Compatibility
Imports DAO

Module Module1

    ''' <summary>
    ''' The engine is created when the module is first used, while DBSg stays Nothing until some
    ''' routine assigns it.
    ''' </summary>
    Public DBEg As DBEngine = New DBEngineClass

    Public DBSg As Database

    Public strDBP As String = "DB_PASSWORD"

    Public C_Cr, C_Cb As Integer
    Public INSATU, PR_INSATU As Integer

    ''' <summary>
    ''' An upper bound of 150 gives 151 slots, indexed 0 to 150, and every fixed-size array in this
    ''' module follows the same rule.
    ''' </summary>
    Public NP_NAME(150) As String

    Public TTM As Integer = 200

    Public DEMO1, DEMO, DEMO_PQ, DEMO_TIME, DEMO_TIME_MAX As Integer
    ''' <summary>
    ''' Both declarations bind the same ANSI entry point; this one passes pvParam by value as a
    ''' plain integer.
    ''' </summary>
    Public Declare Function SystemParametersInfo Lib "user32.dll" Alias "SystemParametersInfoA" (ByVal uiAction As Integer, ByVal uiParam As Integer, ByVal pvParam As Integer, ByVal fWinIni As Integer) As Integer
    ''' <summary>
    ''' Here pvParam is passed ByRef, so the API can write a value back into the caller's variable.
    ''' </summary>
    Public Declare Function SystemParametersInfoGet Lib "user32.dll" Alias "SystemParametersInfoA" (ByVal uiAction As Integer, ByVal uiParam As Integer, ByRef pvParam As Long, ByVal fWinIni As Integer) As Integer

    ''' <summary>
    ''' These fields are Long, which matches the ByRef Long parameter of SystemParametersInfoGet.
    ''' </summary>
    Public intDefaultSSmode As Long
    Public intDefaultESmode As Long
    Public intDefaultPOmode As Long

    Declare Function GetPixel Lib "gdi32" (ByVal hdc As IntPtr,
                                           ByVal nXPos As Integer,
                                           ByVal nYPos As Integer) As Integer

    Declare Function GetDesktopWindow Lib "user32" () As IntPtr

    ''' <summary>
    ''' A DC obtained from GetDC or GetWindowDC has to be returned through ReleaseDC with the same
    ''' hwnd.
    ''' </summary>
    Declare Function GetDC Lib "user32" (ByVal hwnd As IntPtr) As IntPtr

    Declare Function GetWindowDC Lib "user32" (ByVal hwnd As IntPtr) As IntPtr

    Declare Function ReleaseDC Lib "user32" (ByVal hwnd As IntPtr, ByVal hdc As IntPtr) As Integer

    Declare Function CreateCompatibleBitmap Lib "gdi32" (ByVal hdc As IntPtr,
                                                         ByVal nWidth As Integer,
                                                         ByVal nHeight As Integer) As IntPtr

    Public OS_NAME As String

    Public MouseDown_X As Single
    Public MouseDown_Y As Single

    Public VMODE_3D As Integer
    Public NEW_FORMAT2 As String

    Public C_Ymax As Integer
    Public C_Ymax_original As Integer = 255
    Public C_Ymax_hosei As Integer = 255
    Public C_Ymin_hosei As Integer = 1
    Public C_Ymin_original As Integer = 0
    Public C_Ymin As Integer


    Public APPNAME As String
    Public DB_FNAME0 As String
    Public DB_FNAME1 As String

    Public F_NAME As String
    Public CDCOUNT As Integer
    Public CDNUM As Integer

    Public ACD_KEY_ON As Integer

    Public SYOTAIJIKU, FILE_SAVE, NC, NL, NP_SUM As Integer

    Public EPS, EPS2, EPS3 As Single

    Public SC, SC0 As Single
    Public XX1, YY1, XX2, YY2 As Single
    Public R11, R12, R13, R21, R22, R23, R31, R32, R33 As Single
    Public S11, S12, S13, S21, S22, S23, S31, S32, S33, DET As Single
    ''' <summary>
    ''' IHP is two-dimensional, with 151 rows of 4 Single values each.
    ''' </summary>
    Public AD(6), AR(6), AW(3), SAW(3), SAWR(3), IHP(150, 3) As Single
    Public V(3, 3), W(3, 3), WT(3, 3), VP(3, 3), WP(3, 3), B(3) As Single
    Public X1, Y1, Z1, X2, Y2, Z2, BSQ, BSQRT, XRANG, YRANG, ZRANG, XCOS, YCOS As Single
    Public ZCOS, XSIN, YSIN, ZSIN, RRANG, PRANG, RCOS, PCOS, RSIN, PSIN As Single
    Public C_X, C_Y, len_axis As Single
    ''' <summary>
    ''' Auto is a Visual Basic keyword, so the brackets are what let it serve as a field name.
    ''' </summary>
    Public [Auto], CURRENT_N, DRAWING, CHG_DRAW, AXIS_SIZE As Integer
    Public shiftdown, ctldown, altdown, delta As Integer
    Public FILE_BUSY, PLANE, ROTPITCH As Integer
    Public NEPS0, NEPS1, sum, XT1, XT2, XT3, LMX, JM, KM, DD1, DD2, DD3, NPG As Single
    Public IHP_R(150, 3) As Single
    Public C(150, 3), D(150), D0(150), C3(3, 3), D3(3), C3I(3, 3), XT(3), GR(150) As Single
    Public EN(300, 50), ENN(300), XC(300, 3), XCG(300, 3) As Single
    Public NAX(3) As Integer, AXI(5) As Single
    Public SXC(300, 3), SXC_R(300, 3) As Double
    Public ORI(3), SMI(3), SMA(3) As Single
    Public L1(800), L2(800) As Single
    Public ANG(3) As Single
    Public R1(3, 3), R2(3, 3) As Single
    Public XYG(300, 3) As Single
    Public NNCP(300), NOC(300, 100), XNC(100, 3) As Single
    Public RI(3, 3), SI(3, 3) As Single

    Public CLNO(150) As Long
    Public ZSORT(150) As Integer, H1(150, 3), H2(150, 3) As Single
    Public NP, NSP, LT, LM, TWIN, TWIN_NP As Integer
    Public TWIN_NP_NOT_DRAW As Integer
    Public XAVE(150), YAVE(150), ZAVE(150), XMIN(150), XMAX(150), YMIN(150), YMAX(150), ZMIN(150), ZMAX(150) As Single
    Public ADD_XAVE(150), ADD_YAVE(150), ADD_ZAVE(150), XGZ(3), YGZ(3), ZGZ(3), XG(3), YG(3), ZG(3) As Single
    Public NOL(150, 150), NOL_MAX(150), TWIN_HOKAKU As Integer
    Public AGZ(3), BGZ(3), CGZ(3), KGZ(3), AG(3), BG(3), CG(3), KG(3) As Single
    Public AXIS_DRAW As Integer
    Public syotaichk(800), syotaichk_a(800), syotaichk_cnt(800) As Integer

    Public NOL_L(300, 300), NOL_L_MAX(300) As Integer
    Public NP_NP_Li(300), NP_NP_LL(300) As Integer
    Public SXC_L(2000, 3) As Double
    Public L1_L(4000), L2_L(4000) As Single

    Public CN_MEM(100), CN_MEM_WK(100) As Single

    Public RINSETU As Integer

    Public A_X(300, 50), A_Y(300, 50), CC_X(300), CC_Y(300) As Single
    Public A_CHK(300), C_CHK(300), ii0(300, 50), ii1(300, 50), COI(300, 50) As Integer
    Public KT(150), NOL_L_MAX_i(150), NOL_L_i(150, 2000) As Integer
    ''' <summary>
    ''' Each of these two arrays holds 301 × 151 × 4 = 181,804 Doubles, about 1.45 MB, allocated as
    ''' soon as the module initializes.
    ''' </summary>
    Public ADD_SXC1(300, 150, 3), ADD_SXC2(300, 150, 3) As Double
    Public ADD_NP(150), NEI_NP(150, 150), NEI_NL(150, 150) As Integer
    Public UNFOLD_DRAW_NO(150), UNFOLD_MAN_NP(150, 20) As Integer
    Public GR_NAME(150), GR_H(150), GR_K(150), GR_L(150) As String
    Public GR_D0(150), GR_GR(150) As Single
    Public GR_FROM(150), GR_TO(150) As Integer
    Public IH(3) As Integer
    Public NP_L, TWIN_ALD, CARLSBAD As Integer
    Public Node_NO As Integer, A_NO As Integer, B_NO As Integer
    Public TWIN_SC As Single, TWIN_X As Single, TWIN_Y As Single, TWIN_Z As Single, TWIN_R As Single, TWIN_P As Single, TWIN_K As Single
    Public TWIN_KNP As String, TWIN_KJK As String
    Public RTA, ATR, IVL, ZMI, ZMA, DZ, VR As Single
    Public NG, TI, TM, DT, KS, NGC As Integer
    Public VMODE_3D_BAK As Integer, IN_KEYPRESS As Integer, IN_KEYPRESS0 As Integer
    Public NP_MAX As Integer, VMODE_3D_BAK2 As Integer, VMODE_2D_BAK2 As Integer
    Public XY_DISP As Integer, KAITEN As Integer
    Public STP As String
    Public TITLE As String
    Public FDN As String
    Public OPEN_FDN As String
    Public SOURCE0, SOURCE1 As String
    Public CCLASS As String
    Public first As Integer
    Public WAITE_SPACE As Integer, CD_fname As String

    Public STOP_FLG As Integer
    Public ON_DRAW As Integer
    Public SUP_REDRAW As Integer

    Public CurrentPage As Integer
    Public CurrentGyo As Integer
    Public XE, YE, ZE, HMODE, TMODE, PQ As Integer
    Public IX, IY, BBX, BBY As Integer
    Public P_FROM, P_TO, Q_FROM, Q_TO, O_FROM, O_TO, SKIP_DRAW As Integer
    Public PQ_MODE, SUB_DRAW_END, NP_MAX_ERR As Integer
    Public DEMO_SKIP As Integer, BEEP_INH As Integer, TAI_STOP As Integer
    Public STL_SIZE As Single, STL_SIZE_PR As String
    Public FIRST_FLG As Integer
    Public T_ENBL As Integer, UNFOLD_MODE As Integer
    Public UNFOLD_BUSY As Integer, UNFOLD_DRAW_NO_MAX As Integer, UNFOLD_TIMER_SKIP As Integer
    Public UNFOLD_SKIP As Integer
    Public UNFOLD_MAN_NP_MAX As Integer

    Public VMODE_2D As Integer, VMODE_2D_BAK As Integer, RT_2D As Integer, SC0_2D As Single, SC_2D As Single
    Public RT_2D_DELTA As Integer, SC_2D_DELTA As Integer

    Public old_path As String
    Public HANTEN, HANTEN0 As Integer
    Public C_GR, GR_SUM As Integer
    Public FORM5_1ST As Integer, GROUP_LOOP As Integer, GROUP_FIG_2D As Integer, GR_SEISEI As Integer
    Public FORM5_VISIBLE As Integer
    Public FORM5_RELOAD As Integer, FMT_ERR As Integer, GROUP_COLOR As Integer, GROUP_TIME As Integer
    Public NAKAMUTA As Integer
    Public CD_system, CD_mineralname As String
    Public GIF_SW As Integer, SEQ_PHOTO As Integer
    Public START_X, START_Y As Integer
    Public NP_NAME_F8(150) As String
    ''' <summary>
    ''' Because the trailing As String applies to the whole group, IHP_F8, D0_F8 and GR_F8 are
    ''' String arrays, unlike the Single arrays IHP, D0 and GR.
    ''' </summary>
    Public AD_F8(6) As Single, IHP_F8(150, 3), D0_F8(150), GR_F8(150) As String, NP_F8 As Integer, SC0_F8 As Integer, TWIN_F8 As Integer

    Public TWIN_NP_F8 As Integer
    Public FORM8_VISIBLE As Integer
    Public CLASS_F8 As String
    Public TWIN_K_F8 As Single
    Public TWIN_SC_F8 As Single
    Public TWIN_KNP_F8 As String
    Public TWIN_KJK_F8 As String
    Public TWIN_ALD_F8, TWIN_HOK_F8, CARLSBAD_F8 As Integer
    Public STL_NC(300, 3) As Double
    Public NC_num As Integer
    Public NC_num_use As Integer
    Public NC_x As Double
    Public NC_y As Double
    Public NC_z As Double
    Public NC_x_sabun As Double
    Public NC_y_sabun As Double
    Public NC_z_sabun As Double
    Public NC_kioku_num As Integer
    Public NC_kioku_on As Integer
    Public NC_seikika_on As Integer
    Public DELTA_X As Integer
    Public DELTA_Y As Integer
    Public KANSEI As Integer
    Public NEW_ON_DRAW As Integer

    ''' <summary>
    ''' Of these fields, only KAN3, KAN8 and KAN9 have a companion _EXIST integer.
    ''' </summary>
    Public KAN1 As Contorol
    Public KAN3 As Graphic
    Public KAN3_EXIST As Integer
    Public KAN8 As CrCbKensaku
    Public KAN8_EXIST As Integer
    Public KAN9 As PhotoCrCb
    Public KAN9_EXIST As Integer
    Public KAN10 As STL
    Public Scale_X As Single
    Public Scale_Y As Single

    ''' <summary>
    ''' Directory.GetFiles searches only the top level of folder. The matches are appended to the
    ''' caller's list rather than replacing it, so that list must already exist.
    ''' </summary>
    Public Sub GetAllFiles(ByVal folder As String, ByVal searchPattern As String, ByRef files As ArrayList)
        Dim fs() As String = System.IO.Directory.GetFiles(folder, searchPattern)
        files.AddRange(fs)
    End Sub
    ''' <summary>
    ''' Returns the characters of s that start at byte position st and cover l bytes, with a
    ''' character counted as two bytes when Asc falls outside 0 to 255. For example, with s = "aあb",
    ''' st = 3 and l = 1, the first loop skips "a" (k = 1) and "あ" (k = 3), then stops at i = 3, and
    ''' the second loop returns "b".
    ''' </summary>
    Public Function MidB(s, ByVal st, ByVal l) As String
        Dim i, j, k As Integer
        Dim j_w As Integer
        Dim a As String
        Dim res As String
        MidB = ""
        ' A start or length below 1 returns the empty string set just above.
        If st < 1 Or l < 1 Then Exit Function
        j_w = Len(s)
        For i = 1 To j_w
            ' The loop stops at the first character whose preceding byte total reaches st − 1. A
            ' start that lands on the second byte of a double-width character therefore begins at
            ' that character itself.
            If k + 1 >= st Then Exit For
            j = Asc(Mid(s, i, 1))
            If j < 0 Or j > 255 Then
                k = k + 2
            Else
                k = k + 1
            End If
        Next i
        ' When st is past the end of s, the function returns the empty string.
        If i > Len(s) Then Exit Function
        k = 0
        For j_w = i To Len(s)
            a = Mid(s, j_w, 1)
            res = res & a
            j = Asc(a)
            If j < 0 Or j > 255 Then
                k = k + 2
            Else
                k = k + 1
            End If
            ' The check runs only after the character has been appended, so a double-width
            ' character can push the result one byte past l.
            If k >= l Then Exit For
        Next j_w
        MidB = res
    End Function

    ''' <summary>
    ''' Takes the first l bytes by starting MidB at position 1.
    ''' </summary>
    Public Function LeftB(s, ByVal l) As String
        LeftB = MidB(s, 1, l)
    End Function

    ''' <summary>
    ''' Starts at LenB(s) − l + 1. For "aあb", LenB gives 4, so l = 3 starts at byte 2 and MidB
    ''' returns "あb".
    ''' </summary>
    Public Function RightB(s, ByVal l) As String
        RightB = MidB(s, LenB(s) - l + 1, l)
    End Function

    ''' <summary>
    ''' GetByteCount under code page 932 counts each ASCII character as one byte and each
    ''' double-byte character in that encoding as two.
    ''' </summary>
    Public Function LenB(ByVal str As String) As Integer
        Return System.Text.Encoding.GetEncoding(932).GetByteCount(str)
    End Function

    ''' <summary>
    ''' Measures the byte length of the string after AnsiStrConv with the local flag variable.
    ''' </summary>
    Public Function AnsiLenB(ByVal StrArg As String) As Long
        Dim vbFromUnicode As Object
        AnsiLenB = LenB(AnsiStrConv(StrArg, vbFromUnicode))
    End Function

    Public Function AnsiMidB(ByVal StrArg As String, _
                             ByVal arg1 As Long, Optional ByVal arg2 As Long = -1) As String
        Dim vbFromUnicode, vbUnicode As Object
        ' When arg2 is omitted, the default of −1 makes the length LenB(StrArg) − arg1 + 1, which
        ' takes the rest of the string.
        If arg2 = -1 Then
            AnsiMidB = StrConv(MidB(StrConv(StrArg, vbFromUnicode), arg1, _
                       LenB(StrArg) - arg1 + 1), vbUnicode)
        Else
            AnsiMidB = StrConv(MidB(StrConv(StrArg, vbFromUnicode), arg1, _
                       arg2), vbUnicode)
        End If
    End Function

    Public Function AnsiLeftB(ByVal StrArg As String, _
                             ByVal arg1 As Long) As String
        Dim vbFromUnicode, vbUnicode As Object
        ' Converts with the local flag object, takes the leftmost bytes through LeftB, and then
        ' converts back.
        AnsiLeftB = StrConv(LeftB(StrConv(StrArg, vbFromUnicode), arg1), _
          vbUnicode)
    End Function

    Public Function AnsiRightB(ByVal StrArg As String, _
                              ByVal arg1 As Long) As String
        Dim vbFromUnicode, vbUnicode As Object

        ' Works the same way as AnsiLeftB, but the bytes are taken through RightB.
        AnsiRightB = StrConv(RightB(StrConv(StrArg, vbFromUnicode), arg1), _
           vbUnicode)
    End Function

    ''' <summary>
    ''' Passes both arguments unchanged to StrConv; they are untyped, so they bind late.
    ''' </summary>
    Public Function AnsiStrConv(ByVal StrArg, ByVal flag)
        AnsiStrConv = StrConv(StrArg, flag)
    End Function


    ''' <summary>
    ''' The flag value 1 is SND_ASYNC, so PlaySound returns without waiting for the sound to finish,
    ''' and a module handle of 0 means no resource module is used.
    ''' </summary>
    Public Sub BeepA()
        PlaySound("ding.wav", 0, 1)
    End Sub
    Public Sub BeepB()
        PlaySound("chord.wav", 0, 1)
    End Sub

    ''' <summary>
    ''' The empty body works because DllImport routes each call to PlaySound in winmm.dll, with the
    ''' sound name marshalled as an ANSI string.
    ''' </summary>
    <DllImport("winmm.dll", EntryPoint:="PlaySound")>
    Public Function PlaySound(<MarshalAs(UnmanagedType.LPStr)> ByVal pszSound As String, _
                              ByVal hModule As Integer, _
                              ByVal dwFlags As Integer) As Integer
    End Function
End Module
