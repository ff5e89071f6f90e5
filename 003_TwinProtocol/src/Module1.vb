' Shared program state as public module-level fields, so any code in the project reads and writes
' the same storage without passing it around. Large fixed-size arrays of doubles, integers and
' bytes, including the line end-vertex tables L1 and L2, are allocated when the module is first
' touched and live for the whole process. Scalar flags gate input and drawing. The
' TransparentPictureBox handlers take their anchor, busy flags and view angles from here. The STL
' dialog returns its result through STL_SIZE and KAN10_EXIST. Two beep helpers wrap the Win32
' PlaySound call.
Imports System.Math
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Public Module Module1

    Public NP_BackUp As Integer

    ''' <summary>
    ''' Visual Basic array bounds are inclusive, so this is 100,000,001 bytes.
    ''' </summary>
    Public buf(100000000) As Byte
    ''' <summary>
    ''' Four bytes, indices 0 to 3.
    ''' </summary>
    Public byteA(3) As Byte

    ''' <summary>
    ''' VH and VHG are each 900,001 by 4 Doubles, about 28.8 MB apiece.
    ''' </summary>
    Public VH(900000, 3) As Double
    Public VHG(900000, 3) As Double
    ''' <summary>
    ''' XC, XCG and SXC are each 9,900,001 × 4 × 8 bytes ≈ 316.8 MB, nearly 950 MB for the three,
    ''' reserved up front whatever amount of data is loaded.
    ''' </summary>
    Public XC(9900000, 3) As Double
    Public XCG(9900000, 3) As Double
    Public SXC(9900000, 3) As Double
    ''' <summary>
    ''' Drag anchor in picture-box pixels: MouseDown sets it, and MouseMove moves it to the pointer
    ''' after each applied step.
    ''' </summary>
    Public MouseDown_X As Double
    Public MouseDown_Y As Double
    ''' <summary>
    ''' 0 after a press and 1 once MouseMove has applied a drag step.
    ''' </summary>
    Public Move_end As Integer = 0
    Public NPflg(900000) As Integer
    Public NPflg_BackUp(900000) As Integer
    Public NOL_BackUp(900000, 3) As Integer
    ''' <summary>
    ''' Paired by index: entry i of L1 and entry i of L2 are the two ends of one line, sized like XC
    ''' rather than like the 900,001-entry tables.
    ''' </summary>
    Public L1(9900000) As Integer        'End A-vertex of line.
    Public L2(9900000) As Integer        'End B-vertex of line.
    Public LN_FLG(900000) As Integer
    Public NOL(900000, 3) As Integer
    Public NOL_MAX(150) As Integer

    Public H1(900000, 3) As Double
    Public H2(900000, 3) As Double

    ''' <summary>
    ''' MouseMove ignores drags while this is 0.
    ''' </summary>
    Public flg_en As Integer
    Public flg_vectol As Integer

    ''' <summary>
    ''' LOAD_BUSY = 1 makes picture-box presses and drags beep and return. ON_DRAW = 1 makes them
    ''' skip their work silently.
    ''' </summary>
    Public LOAD_BUSY As Integer
    Public ON_DRAW As Integer

    Public iro_points(3) As System.Drawing.Point

    Public CN_MEM(100) As Double
    Public CN_MEM_WK(100) As Double

    Public RRANG As Double
    Public PRANG As Double
    Public RCOS As Double
    Public PCOS As Double
    Public RSIN As Double
    Public PSIN As Double

    ''' <summary>
    ''' MouseMove does nothing while C_X is 0.
    ''' </summary>
    Public C_X As Double
    Public C_Y As Double

    Public iro As Integer
    Public iro_a1 As Double
    Public iro_b1 As Double
    Public iro_c1 As Double

    ''' <summary>
    ''' Holds an STL dialog instance. That form sets KAN10_EXIST to 1 in its Load handler and back
    ''' to 0 on every close, so the flag shows whether the dialog is open.
    ''' </summary>
    Public KAN10 As STL
    Public KAN10_EXIST As Integer

    Public AD(6) As Double

    Public AR(6) As Double
    Public AW(3) As Double
    Public SAW(3) As Double
    Public SAWR(3) As Double

    Public F_NAME As String

    Public CDCOUNT As Integer
    Public CDNUM As Integer
    Public AXIS_DRAW As Integer
    Public CD_system As String
    Public CD_mineralname As String
    Public GIF_SW As Integer

    Public SEQ_PHOTO As Integer

    Public START_X As Integer
    Public START_Y As Integer
    Public C_Cr As Integer
    Public C_Cb As Integer
    Public C_Ymax As Integer
    Public C_Ymin As Integer
    Public C_Ymin_original As Integer
    ''' <summary>
    ''' Only these three of the C_ range fields have initializers; C_Cr, C_Cb, C_Ymax, C_Ymin and
    ''' C_Ymin_original start at 0.
    ''' </summary>
    Public C_Ymax_original As Integer = 255
    Public C_Ymax_hosei As Integer = 255
    Public C_Ymin_hosei As Integer = 1

    Public VMODE_3D As Integer
    Public PR_INSATU As Integer
    Public INSATU As Integer
    Public SYOTAIJIKU As Integer

    Public NC As Integer
    Public NL As Integer
    Public NP_SUM As Integer

    Public SC As Double

    Public SC0 As Double

    Public XX1 As Double

    Public YY1 As Double

    Public XX2 As Double

    Public YY2 As Double

    Public EPS As Double

    Public EPS2 As Double

    Public R11 As Double
    Public R12 As Double
    Public R13 As Double
    Public R21 As Double
    Public R22 As Double
    Public R23 As Double
    Public R31 As Double
    Public R32 As Double
    Public R33 As Double

    Public S11 As Double
    Public S12 As Double
    Public S13 As Double
    Public S21 As Double
    Public S22 As Double
    Public S23 As Double
    Public S31 As Double
    Public S32 As Double
    Public S33 As Double

    Public DET As Double
    Public BSQ As Double
    Public BSQRT As Double

    Public X1 As Double
    Public Y1 As Double
    Public Z1 As Double

    Public X2 As Double
    Public Y2 As Double
    Public Z2 As Double

    Public XRANG As Double
    Public YRANG As Double
    Public ZRANG As Double

    Public XCOS As Double
    Public YCOS As Double
    Public ZCOS As Double

    Public XSIN As Double
    Public YSIN As Double
    Public ZSIN As Double

    Public len_axis As Double

    Public XYG(300, 3) As Double

    Public NNCP(300) As Double

    Public NOC(300, 20) As Double

    Public XNC(20, 3) As Double

    Public RI(3, 3) As Double

    Public SI(3, 3) As Double

    Public Auto As Integer

    Public CURRENT_N As Integer

    Public DRAWING As Integer

    Public CHG_DRAW As Integer

    Public DEMO As Integer

    Public DEMO_TIME As Integer

    Public AXIS_SIZE As Integer

    Public DEMO1 As Integer

    Public DEMO_PQ As Integer

    Public shiftdown As Integer

    Public ctldown As Integer

    Public altdown As Integer

    Public delta As Integer

    Public DEMO_TIME_MAX As Integer

    Public FILE_BUSY As Integer

    Public PLANE As Integer

    Public ROTPITCH As Integer

    Public NEPS0 As Double
    Public NEPS1 As Double

    Public sum As Double

    Public XT1 As Double

    Public XT2 As Double

    Public XT3 As Double

    Public LMX As Double

    Public JM As Double

    Public KM As Double

    Public ZMI As Double

    Public DD1 As Double

    Public DD2 As Double

    Public DD3 As Double

    Public NPG As Double

    Public APPNAME As String

    Public DB_FNAME0 As String

    Public DB_FNAME1 As String

    ''' <summary>
    ''' Set to 1 by each picture-box mouse release.
    ''' </summary>
    Public MOUSE_UP As Integer

    Public NP As Integer

    Public NSP As Integer

    Public LT As Integer

    Public LM As Integer

    Public NP_NOW As Integer

    Public RTA As Double

    Public ATR As Double

    Public IVL As Double

    Public ZMA As Double

    Public DZ As Double

    Public VR As Double

    Public NG As Integer

    Public TI As Integer

    Public TM As Integer

    Public DT As Integer

    Public KS As Integer

    Public NGC As Integer

    Public VMODE_3D_BAK As Integer

    Public IN_KEYPRESS As Integer

    Public IN_KEYPRESS0 As Integer

    Public NP_MAX As Integer

    Public VMODE_3D_BAK2 As Integer

    Public VMODE_2D_BAK2 As Integer

    Public XY_DISP As Integer

    Public KAITEN As Integer

    Public STP As String

    Public TITLE As String

    Public FDN As String

    Public ppp As String

    Public OPEN_FDN As String

    Public SOURCE0 As String

    Public SOURCE1 As String

    Public CCLASS As String

    Public first As Integer

    Public CD_fname As String

    Public STOP_FLG As Integer

    Public SUP_REDRAW As Integer

    Public CurrentPage As Integer

    Public CurrentGyo As Integer

    Public XE As Integer

    Public YE As Integer

    Public ZE As Integer

    Public HMODE As Integer

    Public TMODE As Integer

    Public PQ As Integer

    Public IX As Integer

    Public IY As Integer

    Public BBX As Integer

    Public BBY As Integer

    Public P_FROM As Integer

    Public P_TO As Integer

    Public Q_FROM As Integer

    Public Q_TO As Integer

    Public O_FROM As Integer

    Public O_TO As Integer

    Public SKIP_DRAW As Integer

    Public PQ_MODE As Integer

    Public SUB_DRAW_END As Integer

    Public NP_MAX_ERR As Integer

    Public DEMO_SKIP As Integer

    Public BEEP_INH As Integer

    Public TAI_STOP As Integer

    ''' <summary>
    ''' Written by the STL dialog. It holds the typed number after CSng conversion, so only single
    ''' precision survives, or -1 on cancel or any other close.
    ''' </summary>
    Public STL_SIZE As Double

    Public STL_SIZE_PR As String

    Public T_ENBL As Integer

    Public UNFOLD_MODE As Integer

    Public UNFOLD_BUSY As Integer

    Public UNFOLD_DRAW_NO_MAX As Integer

    Public UNFOLD_DRAW_NO(150) As Integer

    Public UNFOLD_TIMER_SKIP As Integer

    Public UNFOLD_SKIP As Integer

    Public UNFOLD_MAN_NP(150, 20) As Integer

    Public UNFOLD_MAN_NP_MAX As Integer

    Public VMODE_2D As Integer

    Public VMODE_2D_BAK As Integer

    Public RT_2D As Integer

    Public SC0_2D As Double

    Public SC_2D As Double

    Public RT_2D_DELTA As Integer

    Public SC_2D_DELTA As Integer

    Public IHP(150, 3) As Double

    ''' <summary>
    ''' Like every (3, 3) array here, indices run 0 to 3 on both axes, giving 4 × 4 entries.
    ''' </summary>
    Public V(3, 3) As Double        ' Transformation Matrix

    Public W(3, 3) As Double

    Public WT(3, 3) As Double

    Public VP(3, 3) As Double

    Public WP(3, 3) As Double

    Public B(3) As Double

    Public ACD_KEY_ON As Integer

    Public HANTEN As Integer
    Public HANTEN0 As Integer

    ''' <summary>
    ''' Tables sized 150 or 300 in their first dimension hold 151 or 301 entries.
    ''' </summary>
    Public NP_NAME(150) As String

    Public C(150, 3) As Double

    Public D(150) As Double

    Public D0(150) As Double

    Public C3(3, 3) As Double

    Public D3(3) As Double

    Public C3I(3, 3) As Double

    Public XT(3) As Double

    Public GR(150) As Double

    Public ENN(300) As Double

    Public EN(300, 50) As Double

    Public NAX(3) As Integer

    ''' <summary>
    ''' Indices 3 and 4 are changed by mouse drags. The handler truncates them to whole numbers
    ''' through CInt and keeps them in 0 to below 360.
    ''' </summary>
    Public AXI(5) As Double

    Public SXC_R(300, 3) As Double

    Public ORI(3) As Double

    Public SMI(3) As Double

    Public SMA(3) As Double

    Public ANG(3) As Double

    Public R1(3, 3) As Double      'Transformation Matrix

    Public R2(3, 3) As Double

    ''' <summary>
    ''' Single-precision drag steps. MouseMove stores whole values here after CInt rounding, then
    ''' reduces them with Mod 360.
    ''' </summary>
    Public DELTA_X As Single

    Public DELTA_Y As Single

    Public ADD_XAVE(150) As Double
    Public ADD_YAVE(150) As Double
    Public ADD_ZAVE(150) As Double
    Public NOL_L_MAX_i(150) As Integer
    ''' <summary>
    ''' 151 × 2,001 integers.
    ''' </summary>
    Public NOL_L_i(150, 2000) As Integer
    ''' <summary>
    ''' Each ADD_SXC table is 301 × 151 × 4 Doubles = 181,804 entries, about 1.45 MB.
    ''' </summary>
    Public ADD_SXC1(300, 150, 3) As Double
    Public ADD_SXC2(300, 150, 3) As Double
    Public ADD_NP(150) As Integer

    Public IH(3) As Integer

    Public C_GR As Integer

    Public GR_SUM As Integer

    Public FORM5_1ST As Integer

    Public GROUP_LOOP As Integer

    Public GROUP_FIG_2D As Integer

    Public GR_SEISEI As Integer

    Public NEI_NP(150, 150) As Integer

    Public NEI_NL(150, 150) As Integer

    Public FORM5_VISIBLE As Integer

    Public FORM5_RELOAD As Integer

    Public FMT_ERR As Integer

    Public GROUP_COLOR As Integer

    Public GROUP_TIME As Integer

    Public GR_NAME(150) As String

    Public GR_H(150) As String

    Public GR_K(150) As String

    Public GR_L(150) As String

    Public GR_D0(150) As Double

    Public GR_GR(150) As Double

    Public GR_FROM(150) As Integer

    Public GR_TO(150) As Integer

    Public ELREVEL As Integer

    Public NP_F8 As Integer

    Public SC0_F8 As Integer

    Public TWIN_F8 As Integer

    Public TWIN_NP_F8 As Integer

    Public FORM8_VISIBLE As Integer

    Public CLASS_F8 As String

    Public OS_NAME As String

    Public NP_NAME_F8(150) As String

    Public AD_F8(6) As Double

    Public IHP_F8(150, 3) As String

    Public D0_F8(150) As String

    Public GR_F8(150) As String

    Public NC_x As Double

    Public NC_y As Double

    Public NC_z As Double

    Public NC_x_sabun As Double

    Public NC_y_sabun As Double

    Public NC_z_sabun As Double

    Public NC_num As Integer

    Public NC_num_use As Integer

    Public NC_kioku_num As Integer

    Public NC_kioku_on As Integer

    Public NC_seikika_on As Integer

    Public KANSEI As Integer

    Public STL_NC(300, 3) As Double

    Public TTM As Integer = 200

    Public NEW_FORMAT2 As String

    Public CLNO(150) As Long

    Public ZSORT(150) As Integer

    ''' <summary>
    ''' XAVE, YAVE and ZAVE each hold 1,000,000 Doubles, 8 MB apiece.
    ''' </summary>
    Public XAVE(999999) As Double

    Public YAVE(999999) As Double

    Public ZAVE(999999) As Double

    Public XMIN(150) As Double

    Public XMAX(150) As Double

    Public YMIN(150) As Double

    Public YMAX(150) As Double

    Public ZMIN(150) As Double

    Public ZMAX(150) As Double

    Public XGZ(3) As Double

    Public YGZ(3) As Double

    Public ZGZ(3) As Double

    Public XG(3) As Double

    Public YG(3) As Double

    Public ZG(3) As Double

    Public AGZ(3) As Double

    Public BGZ(3) As Double

    Public CGZ(3) As Double

    Public KGZ(3) As Double

    Public AG(3) As Double

    Public BG(3) As Double

    Public CG(3) As Double

    Public KG(3) As Double

    Public KT(150) As Integer

    Public NEW_ON_DRAW As Integer

    Public strDBP As String = "kantei_kantei"

    Public old_path As String

    ''' <summary>
    ''' Flag value 1 is SND_ASYNC, so playback starts and the call returns at once. The return value
    ''' is discarded.
    ''' </summary>
    Sub BeepA()
        PlaySound("ding.wav", 0, 1)
    End Sub

    ''' <summary>
    ''' Used when mouse input arrives during a load.
    ''' </summary>
    Sub BeepB()
        PlaySound("chord.wav", 0, 1)
    End Sub

#Disable Warning BC42105
#Disable Warning BC42015
    ''' <summary>
    ''' The module handle is passed as 0 because the sound is named as a file, not a resource.
    ''' </summary>
    Declare Function PlaySound Lib "winmm.dll" Alias "PlaySound" (ByVal pszSound As String, _
                                                                ByVal hModule As Integer, _
                                                                ByVal dwFlags As Integer) As Integer

#Enable Warning BC42015
#Enable Warning BC42105

End Module
