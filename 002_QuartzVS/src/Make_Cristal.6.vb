' Builds every face of a crystal form from one entered face (IH1, IH2, IH3) by applying the
' point-group operations of the chosen crystal class, and lets check boxes choose that class. The
' tables WX, WY and WZ are shared: row i of the three tables holds the three rows of the integer
' matrix for operation i. SYMMETRY_OP writes the identity into row 1, calls the table routine for
' the class in CLASS_F8 to fill rows 2 to N_OP, applies each row to the entered indices, and hands
' each face not yet listed to TR. TR appends the face, with D0I, GRI and a name from TextBox13, to
' the F8 arrays, and stops at 200 faces by setting NP_MAX_ERR. Each class check-box handler clears
' the other class boxes, sets CLASS_F8 and Label41, and, unless a load is under way, offers to set
' the three cell angles to 90.
Partial Public Class Make_Cristal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' TR copies D0I, as text, into D0_F8 for each face it adds, so every face produced by one
    ''' SYMMETRY_OP call gets the same value.
    ''' </summary>
    Dim D0I As Single
    ''' <summary>
    ''' Copied the same way into GR_F8 for each added face.
    ''' </summary>
    Dim GRI As Single

    ''' <summary>
    ''' Counter that TR appends to face names when numbering is on; TR increments it for every face
    ''' it adds, numbered or not, and never resets it.
    ''' </summary>
    Dim NP_NAME_SUBNO As Integer

    ''' <summary>
    ''' When this is 1, or FORM8_LOAD is 1, the class check-box handlers skip the checks that offer
    ''' to set the cell angles to 90.
    ''' </summary>
    Dim FORM8_KESSHOW_LOAD As Integer

    ''' <summary>
    ''' Fills rows 2 to 48 for class m3m. The 48 rows are the six orders of (h,k,l) combined with
    ''' the eight sign patterns, one block of six rows for each sign pattern; within each block the
    ''' orders are (h,k,l), (l,h,k), (k,l,h), (h,l,k), (k,h,l), (l,k,h). A sign belongs to an output
    ''' position, not to an input index. Row 1, the identity, is written by SYMMETRY_OP.
    ''' </summary>
    Public Sub SYMMETRY_OP_32()

        ' Rows 2 to 6 keep every sign positive and only reorder the indices: row 2 gives (l,h,k)
        ' and row 3 gives (k,l,h).
        WX(2, 1) = 0 : WX(2, 2) = 0 : WX(2, 3) = 1
        WY(2, 1) = 1 : WY(2, 2) = 0 : WY(2, 3) = 0
        WZ(2, 1) = 0 : WZ(2, 2) = 1 : WZ(2, 3) = 0

        WX(3, 1) = 0 : WX(3, 2) = 1 : WX(3, 3) = 0
        WY(3, 1) = 0 : WY(3, 2) = 0 : WY(3, 3) = 1
        WZ(3, 1) = 1 : WZ(3, 2) = 0 : WZ(3, 3) = 0

        WX(4, 1) = 1 : WX(4, 2) = 0 : WX(4, 3) = 0
        WY(4, 1) = 0 : WY(4, 2) = 0 : WY(4, 3) = 1
        WZ(4, 1) = 0 : WZ(4, 2) = 1 : WZ(4, 3) = 0

        WX(5, 1) = 0 : WX(5, 2) = 1 : WX(5, 3) = 0
        WY(5, 1) = 1 : WY(5, 2) = 0 : WY(5, 3) = 0
        WZ(5, 1) = 0 : WZ(5, 2) = 0 : WZ(5, 3) = 1

        WX(6, 1) = 0 : WX(6, 2) = 0 : WX(6, 3) = 1
        WY(6, 1) = 0 : WY(6, 2) = 1 : WY(6, 3) = 0
        WZ(6, 1) = 1 : WZ(6, 2) = 0 : WZ(6, 3) = 0

        ' Rows 7 to 12 keep the first output index positive and negate the other two; for example,
        ' row 8 maps (1,2,3) to (3,-1,-2).
        WX(7, 1) = 1 : WX(7, 2) = 0 : WX(7, 3) = 0
        WY(7, 1) = 0 : WY(7, 2) = -1 : WY(7, 3) = 0
        WZ(7, 1) = 0 : WZ(7, 2) = 0 : WZ(7, 3) = -1

        WX(8, 1) = 0 : WX(8, 2) = 0 : WX(8, 3) = 1
        WY(8, 1) = -1 : WY(8, 2) = 0 : WY(8, 3) = 0
        WZ(8, 1) = 0 : WZ(8, 2) = -1 : WZ(8, 3) = 0

        WX(9, 1) = 0 : WX(9, 2) = 1 : WX(9, 3) = 0
        WY(9, 1) = 0 : WY(9, 2) = 0 : WY(9, 3) = -1
        WZ(9, 1) = -1 : WZ(9, 2) = 0 : WZ(9, 3) = 0

        WX(10, 1) = 1 : WX(10, 2) = 0 : WX(10, 3) = 0
        WY(10, 1) = 0 : WY(10, 2) = 0 : WY(10, 3) = -1
        WZ(10, 1) = 0 : WZ(10, 2) = -1 : WZ(10, 3) = 0

        WX(11, 1) = 0 : WX(11, 2) = 1 : WX(11, 3) = 0
        WY(11, 1) = -1 : WY(11, 2) = 0 : WY(11, 3) = 0
        WZ(11, 1) = 0 : WZ(11, 2) = 0 : WZ(11, 3) = -1

        WX(12, 1) = 0 : WX(12, 2) = 0 : WX(12, 3) = 1
        WY(12, 1) = 0 : WY(12, 2) = -1 : WY(12, 3) = 0
        WZ(12, 1) = -1 : WZ(12, 2) = 0 : WZ(12, 3) = 0

        ' Rows 13 to 18 keep only the second output index positive.
        WX(13, 1) = -1 : WX(13, 2) = 0 : WX(13, 3) = 0
        WY(13, 1) = 0 : WY(13, 2) = 1 : WY(13, 3) = 0
        WZ(13, 1) = 0 : WZ(13, 2) = 0 : WZ(13, 3) = -1

        WX(14, 1) = 0 : WX(14, 2) = 0 : WX(14, 3) = -1
        WY(14, 1) = 1 : WY(14, 2) = 0 : WY(14, 3) = 0
        WZ(14, 1) = 0 : WZ(14, 2) = -1 : WZ(14, 3) = 0

        WX(15, 1) = 0 : WX(15, 2) = -1 : WX(15, 3) = 0
        WY(15, 1) = 0 : WY(15, 2) = 0 : WY(15, 3) = 1
        WZ(15, 1) = -1 : WZ(15, 2) = 0 : WZ(15, 3) = 0

        WX(16, 1) = -1 : WX(16, 2) = 0 : WX(16, 3) = 0
        WY(16, 1) = 0 : WY(16, 2) = 0 : WY(16, 3) = 1
        WZ(16, 1) = 0 : WZ(16, 2) = -1 : WZ(16, 3) = 0

        WX(17, 1) = 0 : WX(17, 2) = -1 : WX(17, 3) = 0
        WY(17, 1) = 1 : WY(17, 2) = 0 : WY(17, 3) = 0
        WZ(17, 1) = 0 : WZ(17, 2) = 0 : WZ(17, 3) = -1

        WX(18, 1) = 0 : WX(18, 2) = 0 : WX(18, 3) = -1
        WY(18, 1) = 0 : WY(18, 2) = 1 : WY(18, 3) = 0
        WZ(18, 1) = -1 : WZ(18, 2) = 0 : WZ(18, 3) = 0

        ' Rows 19 to 24 keep only the third output index positive.
        WX(19, 1) = -1 : WX(19, 2) = 0 : WX(19, 3) = 0
        WY(19, 1) = 0 : WY(19, 2) = -1 : WY(19, 3) = 0
        WZ(19, 1) = 0 : WZ(19, 2) = 0 : WZ(19, 3) = 1

        WX(20, 1) = 0 : WX(20, 2) = 0 : WX(20, 3) = -1
        WY(20, 1) = -1 : WY(20, 2) = 0 : WY(20, 3) = 0
        WZ(20, 1) = 0 : WZ(20, 2) = 1 : WZ(20, 3) = 0

        WX(21, 1) = 0 : WX(21, 2) = -1 : WX(21, 3) = 0
        WY(21, 1) = 0 : WY(21, 2) = 0 : WY(21, 3) = -1
        WZ(21, 1) = 1 : WZ(21, 2) = 0 : WZ(21, 3) = 0

        WX(22, 1) = -1 : WX(22, 2) = 0 : WX(22, 3) = 0
        WY(22, 1) = 0 : WY(22, 2) = 0 : WY(22, 3) = -1
        WZ(22, 1) = 0 : WZ(22, 2) = 1 : WZ(22, 3) = 0

        WX(23, 1) = 0 : WX(23, 2) = -1 : WX(23, 3) = 0
        WY(23, 1) = -1 : WY(23, 2) = 0 : WY(23, 3) = 0
        WZ(23, 1) = 0 : WZ(23, 2) = 0 : WZ(23, 3) = 1

        WX(24, 1) = 0 : WX(24, 2) = 0 : WX(24, 3) = -1
        WY(24, 1) = 0 : WY(24, 2) = -1 : WY(24, 3) = 0
        WZ(24, 1) = 1 : WZ(24, 2) = 0 : WZ(24, 3) = 0

        ' Rows 25 to 30 negate all three indices; row 25 is the inversion (-h,-k,-l).
        WX(25, 1) = -1 : WX(25, 2) = 0 : WX(25, 3) = 0
        WY(25, 1) = 0 : WY(25, 2) = -1 : WY(25, 3) = 0
        WZ(25, 1) = 0 : WZ(25, 2) = 0 : WZ(25, 3) = -1

        WX(26, 1) = 0 : WX(26, 2) = 0 : WX(26, 3) = -1
        WY(26, 1) = -1 : WY(26, 2) = 0 : WY(26, 3) = 0
        WZ(26, 1) = 0 : WZ(26, 2) = -1 : WZ(26, 3) = 0

        WX(27, 1) = 0 : WX(27, 2) = -1 : WX(27, 3) = 0
        WY(27, 1) = 0 : WY(27, 2) = 0 : WY(27, 3) = -1
        WZ(27, 1) = -1 : WZ(27, 2) = 0 : WZ(27, 3) = 0

        WX(28, 1) = -1 : WX(28, 2) = 0 : WX(28, 3) = 0
        WY(28, 1) = 0 : WY(28, 2) = 0 : WY(28, 3) = -1
        WZ(28, 1) = 0 : WZ(28, 2) = -1 : WZ(28, 3) = 0

        WX(29, 1) = 0 : WX(29, 2) = -1 : WX(29, 3) = 0
        WY(29, 1) = -1 : WY(29, 2) = 0 : WY(29, 3) = 0
        WZ(29, 1) = 0 : WZ(29, 2) = 0 : WZ(29, 3) = -1

        WX(30, 1) = 0 : WX(30, 2) = 0 : WX(30, 3) = -1
        WY(30, 1) = 0 : WY(30, 2) = -1 : WY(30, 3) = 0
        WZ(30, 1) = -1 : WZ(30, 2) = 0 : WZ(30, 3) = 0

        ' Rows 31 to 36 negate only the first output index; row 31 is the mirror (-h,k,l).
        WX(31, 1) = -1 : WX(31, 2) = 0 : WX(31, 3) = 0
        WY(31, 1) = 0 : WY(31, 2) = 1 : WY(31, 3) = 0
        WZ(31, 1) = 0 : WZ(31, 2) = 0 : WZ(31, 3) = 1

        WX(32, 1) = 0 : WX(32, 2) = 0 : WX(32, 3) = -1
        WY(32, 1) = 1 : WY(32, 2) = 0 : WY(32, 3) = 0
        WZ(32, 1) = 0 : WZ(32, 2) = 1 : WZ(32, 3) = 0

        WX(33, 1) = 0 : WX(33, 2) = -1 : WX(33, 3) = 0
        WY(33, 1) = 0 : WY(33, 2) = 0 : WY(33, 3) = 1
        WZ(33, 1) = 1 : WZ(33, 2) = 0 : WZ(33, 3) = 0

        WX(34, 1) = -1 : WX(34, 2) = 0 : WX(34, 3) = 0
        WY(34, 1) = 0 : WY(34, 2) = 0 : WY(34, 3) = 1
        WZ(34, 1) = 0 : WZ(34, 2) = 1 : WZ(34, 3) = 0

        WX(35, 1) = 0 : WX(35, 2) = -1 : WX(35, 3) = 0
        WY(35, 1) = 1 : WY(35, 2) = 0 : WY(35, 3) = 0
        WZ(35, 1) = 0 : WZ(35, 2) = 0 : WZ(35, 3) = 1

        WX(36, 1) = 0 : WX(36, 2) = 0 : WX(36, 3) = -1
        WY(36, 1) = 0 : WY(36, 2) = 1 : WY(36, 3) = 0
        WZ(36, 1) = 1 : WZ(36, 2) = 0 : WZ(36, 3) = 0

        ' Rows 37 to 42 negate only the second output index.
        WX(37, 1) = 1 : WX(37, 2) = 0 : WX(37, 3) = 0
        WY(37, 1) = 0 : WY(37, 2) = -1 : WY(37, 3) = 0
        WZ(37, 1) = 0 : WZ(37, 2) = 0 : WZ(37, 3) = 1

        WX(38, 1) = 0 : WX(38, 2) = 0 : WX(38, 3) = 1
        WY(38, 1) = -1 : WY(38, 2) = 0 : WY(38, 3) = 0
        WZ(38, 1) = 0 : WZ(38, 2) = 1 : WZ(38, 3) = 0

        WX(39, 1) = 0 : WX(39, 2) = 1 : WX(39, 3) = 0
        WY(39, 1) = 0 : WY(39, 2) = 0 : WY(39, 3) = -1
        WZ(39, 1) = 1 : WZ(39, 2) = 0 : WZ(39, 3) = 0

        WX(40, 1) = 1 : WX(40, 2) = 0 : WX(40, 3) = 0
        WY(40, 1) = 0 : WY(40, 2) = 0 : WY(40, 3) = -1
        WZ(40, 1) = 0 : WZ(40, 2) = 1 : WZ(40, 3) = 0

        WX(41, 1) = 0 : WX(41, 2) = 1 : WX(41, 3) = 0
        WY(41, 1) = -1 : WY(41, 2) = 0 : WY(41, 3) = 0
        WZ(41, 1) = 0 : WZ(41, 2) = 0 : WZ(41, 3) = 1

        WX(42, 1) = 0 : WX(42, 2) = 0 : WX(42, 3) = 1
        WY(42, 1) = 0 : WY(42, 2) = -1 : WY(42, 3) = 0
        WZ(42, 1) = 1 : WZ(42, 2) = 0 : WZ(42, 3) = 0

        ' Rows 43 to 48 negate only the third output index; for example, row 48 maps (1,2,3) to
        ' (3,2,-1).
        WX(43, 1) = 1 : WX(43, 2) = 0 : WX(43, 3) = 0
        WY(43, 1) = 0 : WY(43, 2) = 1 : WY(43, 3) = 0
        WZ(43, 1) = 0 : WZ(43, 2) = 0 : WZ(43, 3) = -1

        WX(44, 1) = 0 : WX(44, 2) = 0 : WX(44, 3) = 1
        WY(44, 1) = 1 : WY(44, 2) = 0 : WY(44, 3) = 0
        WZ(44, 1) = 0 : WZ(44, 2) = -1 : WZ(44, 3) = 0

        WX(45, 1) = 0 : WX(45, 2) = 1 : WX(45, 3) = 0
        WY(45, 1) = 0 : WY(45, 2) = 0 : WY(45, 3) = 1
        WZ(45, 1) = -1 : WZ(45, 2) = 0 : WZ(45, 3) = 0

        WX(46, 1) = 1 : WX(46, 2) = 0 : WX(46, 3) = 0
        WY(46, 1) = 0 : WY(46, 2) = 0 : WY(46, 3) = 1
        WZ(46, 1) = 0 : WZ(46, 2) = -1 : WZ(46, 3) = 0

        WX(47, 1) = 0 : WX(47, 2) = 1 : WX(47, 3) = 0
        WY(47, 1) = 1 : WY(47, 2) = 0 : WY(47, 3) = 0
        WZ(47, 1) = 0 : WZ(47, 2) = 0 : WZ(47, 3) = -1

        WX(48, 1) = 0 : WX(48, 2) = 0 : WX(48, 3) = 1
        WY(48, 1) = 0 : WY(48, 2) = 1 : WY(48, 3) = 0
        WZ(48, 1) = -1 : WZ(48, 2) = 0 : WZ(48, 3) = 0

    End Sub

    'SYMMETRY_OP_1  1
    Public Sub SYMMETRY_OP_1()

        ' Class 1 has only the identity, operation 1, so nothing is written here.
    End Sub

    'SYMMETRY_OP_2  -1
    Public Sub SYMMETRY_OP_2()

        ' Inversion: (h,k,l) maps to (-h,-k,-l).
        WX(2, 1) = -1 : WX(2, 2) = 0 : WX(2, 3) = 0
        WY(2, 1) = 0 : WY(2, 2) = -1 : WY(2, 3) = 0
        WZ(2, 1) = 0 : WZ(2, 2) = 0 : WZ(2, 3) = -1

    End Sub

    'SYMMETRY_OP_3  2
    Public Sub SYMMETRY_OP_3()

        ' Twofold rotation about b, the unique axis (alpha = gamma = 90): (h,k,l) maps to (-h,k,-l).
        WX(2, 1) = -1 : WX(2, 2) = 0 : WX(2, 3) = 0
        WY(2, 1) = 0 : WY(2, 2) = 1 : WY(2, 3) = 0
        WZ(2, 1) = 0 : WZ(2, 2) = 0 : WZ(2, 3) = -1

    End Sub

    'SYMMETRY_OP_4  m
    Public Sub SYMMETRY_OP_4()

        ' Mirror normal to b, the unique axis: (h,k,l) maps to (h,-k,l).
        WX(2, 1) = 1 : WX(2, 2) = 0 : WX(2, 3) = 0
        WY(2, 1) = 0 : WY(2, 2) = -1 : WY(2, 3) = 0
        WZ(2, 1) = 0 : WZ(2, 2) = 0 : WZ(2, 3) = 1

    End Sub

    'SYMMETRY_OP_5  2/m
    Public Sub SYMMETRY_OP_5()

        ' Twofold about b, the mirror normal to b, and the inversion.
        WX(2, 1) = -1 : WX(2, 2) = 0 : WX(2, 3) = 0
        WY(2, 1) = 0 : WY(2, 2) = 1 : WY(2, 3) = 0
        WZ(2, 1) = 0 : WZ(2, 2) = 0 : WZ(2, 3) = -1

        WX(3, 1) = 1 : WX(3, 2) = 0 : WX(3, 3) = 0
        WY(3, 1) = 0 : WY(3, 2) = -1 : WY(3, 3) = 0
        WZ(3, 1) = 0 : WZ(3, 2) = 0 : WZ(3, 3) = 1

        WX(4, 1) = -1 : WX(4, 2) = 0 : WX(4, 3) = 0
        WY(4, 1) = 0 : WY(4, 2) = -1 : WY(4, 3) = 0
        WZ(4, 1) = 0 : WZ(4, 2) = 0 : WZ(4, 3) = -1

    End Sub

    'SYMMETRY_OP_6  222
    Public Sub SYMMETRY_OP_6()

        ' Twofold rotations about c, b and a.
        WX(2, 1) = -1 : WX(2, 2) = 0 : WX(2, 3) = 0
        WY(2, 1) = 0 : WY(2, 2) = -1 : WY(2, 3) = 0
        WZ(2, 1) = 0 : WZ(2, 2) = 0 : WZ(2, 3) = 1

        WX(3, 1) = -1 : WX(3, 2) = 0 : WX(3, 3) = 0
        WY(3, 1) = 0 : WY(3, 2) = 1 : WY(3, 3) = 0
        WZ(3, 1) = 0 : WZ(3, 2) = 0 : WZ(3, 3) = -1

        WX(4, 1) = 1 : WX(4, 2) = 0 : WX(4, 3) = 0
        WY(4, 1) = 0 : WY(4, 2) = -1 : WY(4, 3) = 0
        WZ(4, 1) = 0 : WZ(4, 2) = 0 : WZ(4, 3) = -1

    End Sub

    'SYMMETRY_OP_7  mm2
    Public Sub SYMMETRY_OP_7()

        ' Twofold about c, then the mirrors normal to a and to b.
        WX(2, 1) = -1 : WX(2, 2) = 0 : WX(2, 3) = 0
        ' Applied to (1,2,3), rows 2 to 4 give (-1,-2,3), (-1,2,3) and (1,-2,3).
        WY(2, 1) = 0 : WY(2, 2) = -1 : WY(2, 3) = 0
        WZ(2, 1) = 0 : WZ(2, 2) = 0 : WZ(2, 3) = 1

        WX(3, 1) = -1 : WX(3, 2) = 0 : WX(3, 3) = 0
        WY(3, 1) = 0 : WY(3, 2) = 1 : WY(3, 3) = 0
        WZ(3, 1) = 0 : WZ(3, 2) = 0 : WZ(3, 3) = 1

        WX(4, 1) = 1 : WX(4, 2) = 0 : WX(4, 3) = 0
        WY(4, 1) = 0 : WY(4, 2) = -1 : WY(4, 3) = 0
        WZ(4, 1) = 0 : WZ(4, 2) = 0 : WZ(4, 3) = 1

    End Sub

    'SYMMETRY_OP_8  mmm
    Public Sub SYMMETRY_OP_8()

        ' Operations 2 to 4 are the twofolds of 222; 5 is the inversion and 6 to 8 are the
        ' mirrors normal to c, b and a.
        SYMMETRY_OP_6()

        ' Rows 5 to 8 are the negatives of rows 1 to 4 in the same order, so row 6 (h,k,-l) is
        ' minus the twofold about c.
        WX(5, 1) = -1 : WX(5, 2) = 0 : WX(5, 3) = 0
        WY(5, 1) = 0 : WY(5, 2) = -1 : WY(5, 3) = 0
        WZ(5, 1) = 0 : WZ(5, 2) = 0 : WZ(5, 3) = -1

        WX(6, 1) = 1 : WX(6, 2) = 0 : WX(6, 3) = 0
        WY(6, 1) = 0 : WY(6, 2) = 1 : WY(6, 3) = 0
        WZ(6, 1) = 0 : WZ(6, 2) = 0 : WZ(6, 3) = -1

        WX(7, 1) = 1 : WX(7, 2) = 0 : WX(7, 3) = 0
        WY(7, 1) = 0 : WY(7, 2) = -1 : WY(7, 3) = 0
        WZ(7, 1) = 0 : WZ(7, 2) = 0 : WZ(7, 3) = 1

        WX(8, 1) = -1 : WX(8, 2) = 0 : WX(8, 3) = 0
        WY(8, 1) = 0 : WY(8, 2) = 1 : WY(8, 3) = 0
        WZ(8, 1) = 0 : WZ(8, 2) = 0 : WZ(8, 3) = 1

    End Sub

    'SYMMETRY_OP_9  4
    Public Sub SYMMETRY_OP_9()

        ' Fourfold rotation about c: (h,k,l) maps to (-k,h,l); 3 is its inverse and 4 its square.
        WX(2, 1) = 0 : WX(2, 2) = -1 : WX(2, 3) = 0
        WY(2, 1) = 1 : WY(2, 2) = 0 : WY(2, 3) = 0
        WZ(2, 1) = 0 : WZ(2, 2) = 0 : WZ(2, 3) = 1

        ' Row 3 undoes row 2, (k,-h,l): applied to (1,2,3), row 2 gives (-2,1,3) and row 3 gives
        ' (2,-1,3).
        WX(3, 1) = 0 : WX(3, 2) = 1 : WX(3, 3) = 0
        WY(3, 1) = -1 : WY(3, 2) = 0 : WY(3, 3) = 0
        WZ(3, 1) = 0 : WZ(3, 2) = 0 : WZ(3, 3) = 1

        WX(4, 1) = -1 : WX(4, 2) = 0 : WX(4, 3) = 0
        WY(4, 1) = 0 : WY(4, 2) = -1 : WY(4, 3) = 0
        WZ(4, 1) = 0 : WZ(4, 2) = 0 : WZ(4, 3) = 1

    End Sub

    'SYMMETRY_OP_10  -4
    Public Sub SYMMETRY_OP_10()

        ' Fourfold rotoinversion: (h,k,l) maps to (-k,h,-l); 3 is its inverse and 4 its square.
        WX(2, 1) = 0 : WX(2, 2) = -1 : WX(2, 3) = 0
        WY(2, 1) = 1 : WY(2, 2) = 0 : WY(2, 3) = 0
        WZ(2, 1) = 0 : WZ(2, 2) = 0 : WZ(2, 3) = -1

        WX(3, 1) = 0 : WX(3, 2) = 1 : WX(3, 3) = 0
        WY(3, 1) = -1 : WY(3, 2) = 0 : WY(3, 3) = 0
        WZ(3, 1) = 0 : WZ(3, 2) = 0 : WZ(3, 3) = -1

        ' The third index keeps its sign in row 4 because applying the rotoinversion twice gives a
        ' plain twofold about c.
        WX(4, 1) = -1 : WX(4, 2) = 0 : WX(4, 3) = 0
        WY(4, 1) = 0 : WY(4, 2) = -1 : WY(4, 3) = 0
        WZ(4, 1) = 0 : WZ(4, 2) = 0 : WZ(4, 3) = 1

    End Sub

    'SYMMETRY_OP_11  4/m
    Public Sub SYMMETRY_OP_11()

        ' Operations 2 to 4 are those of class 4; 5 to 8 are 1 to 4 combined with the inversion.
        SYMMETRY_OP_9()

        ' The pairing is out of step: rows 5, 6, 7 and 8 are the negatives of rows 1, 4, 2 and 3.
        WX(5, 1) = -1 : WX(5, 2) = 0 : WX(5, 3) = 0
        WY(5, 1) = 0 : WY(5, 2) = -1 : WY(5, 3) = 0
        WZ(5, 1) = 0 : WZ(5, 2) = 0 : WZ(5, 3) = -1

        WX(6, 1) = 1 : WX(6, 2) = 0 : WX(6, 3) = 0
        WY(6, 1) = 0 : WY(6, 2) = 1 : WY(6, 3) = 0
        WZ(6, 1) = 0 : WZ(6, 2) = 0 : WZ(6, 3) = -1

        WX(7, 1) = 0 : WX(7, 2) = 1 : WX(7, 3) = 0
        WY(7, 1) = -1 : WY(7, 2) = 0 : WY(7, 3) = 0
        WZ(7, 1) = 0 : WZ(7, 2) = 0 : WZ(7, 3) = -1

        WX(8, 1) = 0 : WX(8, 2) = -1 : WX(8, 3) = 0
        WY(8, 1) = 1 : WY(8, 2) = 0 : WY(8, 3) = 0
        WZ(8, 1) = 0 : WZ(8, 2) = 0 : WZ(8, 3) = -1

    End Sub

    'SYMMETRY_OP_12  422
    Public Sub SYMMETRY_OP_12()

        ' The fourfold group of class 4, then twofolds about a, b and the two diagonals.
        SYMMETRY_OP_9()

        WX(5, 1) = 1 : WX(5, 2) = 0 : WX(5, 3) = 0
        WY(5, 1) = 0 : WY(5, 2) = -1 : WY(5, 3) = 0
        WZ(5, 1) = 0 : WZ(5, 2) = 0 : WZ(5, 3) = -1

        WX(6, 1) = -1 : WX(6, 2) = 0 : WX(6, 3) = 0
        WY(6, 1) = 0 : WY(6, 2) = 1 : WY(6, 3) = 0
        WZ(6, 1) = 0 : WZ(6, 2) = 0 : WZ(6, 3) = -1

        ' Rows 7 and 8 are the diagonal twofolds, (k,h,-l) and (-k,-h,-l).
        WX(7, 1) = 0 : WX(7, 2) = 1 : WX(7, 3) = 0
        WY(7, 1) = 1 : WY(7, 2) = 0 : WY(7, 3) = 0
        WZ(7, 1) = 0 : WZ(7, 2) = 0 : WZ(7, 3) = -1

        WX(8, 1) = 0 : WX(8, 2) = -1 : WX(8, 3) = 0
        WY(8, 1) = -1 : WY(8, 2) = 0 : WY(8, 3) = 0
        WZ(8, 1) = 0 : WZ(8, 2) = 0 : WZ(8, 3) = -1

    End Sub

    'SYMMETRY_OP_13  4mm
    Public Sub SYMMETRY_OP_13()

        ' The fourfold group of class 4, then mirrors normal to a and b and the two diagonal
        ' mirrors.
        SYMMETRY_OP_9()

        WX(5, 1) = -1 : WX(5, 2) = 0 : WX(5, 3) = 0
        WY(5, 1) = 0 : WY(5, 2) = 1 : WY(5, 3) = 0
        WZ(5, 1) = 0 : WZ(5, 2) = 0 : WZ(5, 3) = 1

        WX(6, 1) = 1 : WX(6, 2) = 0 : WX(6, 3) = 0
        WY(6, 1) = 0 : WY(6, 2) = -1 : WY(6, 3) = 0
        WZ(6, 1) = 0 : WZ(6, 2) = 0 : WZ(6, 3) = 1

        ' Rows 7 and 8, (k,h,l) and (-k,-h,l), swap h and k and keep l, so (1,2,3) gives (2,1,3)
        ' and (-2,-1,3).
        WX(7, 1) = 0 : WX(7, 2) = 1 : WX(7, 3) = 0
        WY(7, 1) = 1 : WY(7, 2) = 0 : WY(7, 3) = 0
        WZ(7, 1) = 0 : WZ(7, 2) = 0 : WZ(7, 3) = 1

        WX(8, 1) = 0 : WX(8, 2) = -1 : WX(8, 3) = 0
        WY(8, 1) = -1 : WY(8, 2) = 0 : WY(8, 3) = 0
        WZ(8, 1) = 0 : WZ(8, 2) = 0 : WZ(8, 3) = 1

    End Sub

    'SYMMETRY_OP_14  -42m
    Public Sub SYMMETRY_OP_14()

        ' Twofolds on the a and b axes and mirrors through the diagonals; SYMMETRY_OP_114 is the
        ' setting with the mirrors on the a and b axes.
        SYMMETRY_OP_10()    ' operations 2 to 4 of class -4

        ' Rows 5 and 6 match rows 5 and 6 of class 422, and rows 7 and 8 match rows 7 and 8 of
        ' class 4mm.
        WX(5, 1) = 1 : WX(5, 2) = 0 : WX(5, 3) = 0
        WY(5, 1) = 0 : WY(5, 2) = -1 : WY(5, 3) = 0
        WZ(5, 1) = 0 : WZ(5, 2) = 0 : WZ(5, 3) = -1

        WX(6, 1) = -1 : WX(6, 2) = 0 : WX(6, 3) = 0
        WY(6, 1) = 0 : WY(6, 2) = 1 : WY(6, 3) = 0
        WZ(6, 1) = 0 : WZ(6, 2) = 0 : WZ(6, 3) = -1

        WX(7, 1) = 0 : WX(7, 2) = 1 : WX(7, 3) = 0
        WY(7, 1) = 1 : WY(7, 2) = 0 : WY(7, 3) = 0
        WZ(7, 1) = 0 : WZ(7, 2) = 0 : WZ(7, 3) = 1

        WX(8, 1) = 0 : WX(8, 2) = -1 : WX(8, 3) = 0
        WY(8, 1) = -1 : WY(8, 2) = 0 : WY(8, 3) = 0
        WZ(8, 1) = 0 : WZ(8, 2) = 0 : WZ(8, 3) = 1

    End Sub

    'SYMMETRY_OP_28  23
    Public Sub SYMMETRY_OP_28()

        ' Operations 2 to 4 flip the sign of two indices; 5 to 8 and 9 to 12 repeat the identity and
        ' those three with the cyclic orders (l,h,k) and (k,l,h).
        WX(2, 1) = 1 : WX(2, 2) = 0 : WX(2, 3) = 0
        WY(2, 1) = 0 : WY(2, 2) = -1 : WY(2, 3) = 0
        WZ(2, 1) = 0 : WZ(2, 2) = 0 : WZ(2, 3) = -1

        WX(3, 1) = -1 : WX(3, 2) = 0 : WX(3, 3) = 0
        WY(3, 1) = 0 : WY(3, 2) = 1 : WY(3, 3) = 0
        WZ(3, 1) = 0 : WZ(3, 2) = 0 : WZ(3, 3) = -1

        WX(4, 1) = -1 : WX(4, 2) = 0 : WX(4, 3) = 0
        WY(4, 1) = 0 : WY(4, 2) = -1 : WY(4, 3) = 0
        WZ(4, 1) = 0 : WZ(4, 2) = 0 : WZ(4, 3) = 1

        ' Applied to (1,2,3), row 5 gives (3,1,2).
        WX(5, 1) = 0 : WX(5, 2) = 0 : WX(5, 3) = 1
        WY(5, 1) = 1 : WY(5, 2) = 0 : WY(5, 3) = 0
        WZ(5, 1) = 0 : WZ(5, 2) = 1 : WZ(5, 3) = 0

        WX(6, 1) = 0 : WX(6, 2) = 0 : WX(6, 3) = 1
        WY(6, 1) = -1 : WY(6, 2) = 0 : WY(6, 3) = 0
        WZ(6, 1) = 0 : WZ(6, 2) = -1 : WZ(6, 3) = 0

        WX(7, 1) = 0 : WX(7, 2) = 0 : WX(7, 3) = -1
        WY(7, 1) = 1 : WY(7, 2) = 0 : WY(7, 3) = 0
        WZ(7, 1) = 0 : WZ(7, 2) = -1 : WZ(7, 3) = 0

        WX(8, 1) = 0 : WX(8, 2) = 0 : WX(8, 3) = -1
        WY(8, 1) = -1 : WY(8, 2) = 0 : WY(8, 3) = 0
        WZ(8, 1) = 0 : WZ(8, 2) = 1 : WZ(8, 3) = 0

        ' Applied to (1,2,3), row 9 gives (2,3,1).
        WX(9, 1) = 0 : WX(9, 2) = 1 : WX(9, 3) = 0
        WY(9, 1) = 0 : WY(9, 2) = 0 : WY(9, 3) = 1
        WZ(9, 1) = 1 : WZ(9, 2) = 0 : WZ(9, 3) = 0

        WX(10, 1) = 0 : WX(10, 2) = 1 : WX(10, 3) = 0
        WY(10, 1) = 0 : WY(10, 2) = 0 : WY(10, 3) = -1
        WZ(10, 1) = -1 : WZ(10, 2) = 0 : WZ(10, 3) = 0

        WX(11, 1) = 0 : WX(11, 2) = -1 : WX(11, 3) = 0
        WY(11, 1) = 0 : WY(11, 2) = 0 : WY(11, 3) = 1
        WZ(11, 1) = -1 : WZ(11, 2) = 0 : WZ(11, 3) = 0

        WX(12, 1) = 0 : WX(12, 2) = -1 : WX(12, 3) = 0
        WY(12, 1) = 0 : WY(12, 2) = 0 : WY(12, 3) = -1
        WZ(12, 1) = 1 : WZ(12, 2) = 0 : WZ(12, 3) = 0

    End Sub

    'SYMMETRY_OP_29  m3
    Public Sub SYMMETRY_OP_29()

        ' Operations 2 to 12 are those of class 23; 13 to 24 are 1 to 12 with every sign reversed
        ' (13 is the inversion).
        SYMMETRY_OP_28()

        ' Row n+12 is the negative of row n of class 23; for example, row 17 maps (1,2,3) to
        ' (-3,-1,-2).
        WX(13, 1) = -1 : WX(13, 2) = 0 : WX(13, 3) = 0
        WY(13, 1) = 0 : WY(13, 2) = -1 : WY(13, 3) = 0
        WZ(13, 1) = 0 : WZ(13, 2) = 0 : WZ(13, 3) = -1

        WX(14, 1) = -1 : WX(14, 2) = 0 : WX(14, 3) = 0
        WY(14, 1) = 0 : WY(14, 2) = 1 : WY(14, 3) = 0
        WZ(14, 1) = 0 : WZ(14, 2) = 0 : WZ(14, 3) = 1

        WX(15, 1) = 1 : WX(15, 2) = 0 : WX(15, 3) = 0
        WY(15, 1) = 0 : WY(15, 2) = -1 : WY(15, 3) = 0
        WZ(15, 1) = 0 : WZ(15, 2) = 0 : WZ(15, 3) = 1

        WX(16, 1) = 1 : WX(16, 2) = 0 : WX(16, 3) = 0
        WY(16, 1) = 0 : WY(16, 2) = 1 : WY(16, 3) = 0
        WZ(16, 1) = 0 : WZ(16, 2) = 0 : WZ(16, 3) = -1

        WX(17, 1) = 0 : WX(17, 2) = 0 : WX(17, 3) = -1
        WY(17, 1) = -1 : WY(17, 2) = 0 : WY(17, 3) = 0
        WZ(17, 1) = 0 : WZ(17, 2) = -1 : WZ(17, 3) = 0

        WX(18, 1) = 0 : WX(18, 2) = 0 : WX(18, 3) = -1
        WY(18, 1) = 1 : WY(18, 2) = 0 : WY(18, 3) = 0
        WZ(18, 1) = 0 : WZ(18, 2) = 1 : WZ(18, 3) = 0

        WX(19, 1) = 0 : WX(19, 2) = 0 : WX(19, 3) = 1
        WY(19, 1) = -1 : WY(19, 2) = 0 : WY(19, 3) = 0
        WZ(19, 1) = 0 : WZ(19, 2) = 1 : WZ(19, 3) = 0

        WX(20, 1) = 0 : WX(20, 2) = 0 : WX(20, 3) = 1
        WY(20, 1) = 1 : WY(20, 2) = 0 : WY(20, 3) = 0
        WZ(20, 1) = 0 : WZ(20, 2) = -1 : WZ(20, 3) = 0

        WX(21, 1) = 0 : WX(21, 2) = -1 : WX(21, 3) = 0
        WY(21, 1) = 0 : WY(21, 2) = 0 : WY(21, 3) = -1
        WZ(21, 1) = -1 : WZ(21, 2) = 0 : WZ(21, 3) = 0

        WX(22, 1) = 0 : WX(22, 2) = -1 : WX(22, 3) = 0
        WY(22, 1) = 0 : WY(22, 2) = 0 : WY(22, 3) = 1
        WZ(22, 1) = 1 : WZ(22, 2) = 0 : WZ(22, 3) = 0

        WX(23, 1) = 0 : WX(23, 2) = 1 : WX(23, 3) = 0
        WY(23, 1) = 0 : WY(23, 2) = 0 : WY(23, 3) = -1
        WZ(23, 1) = 1 : WZ(23, 2) = 0 : WZ(23, 3) = 0

        WX(24, 1) = 0 : WX(24, 2) = 1 : WX(24, 3) = 0
        WY(24, 1) = 0 : WY(24, 2) = 0 : WY(24, 3) = 1
        WZ(24, 1) = -1 : WZ(24, 2) = 0 : WZ(24, 3) = 0

    End Sub

    'SYMMETRY_OP_30  432
    Public Sub SYMMETRY_OP_30()

        ' Operations 2 to 12 are those of class 23; 13 to 24 swap two indices and flip one or all three
        ' signs, the fourfold and twofold rotations about a, b, c and the diagonals.
        SYMMETRY_OP_28()

        ' Rows 13 to 16 swap h and k; for example, row 13 maps (1,2,3) to (-2,-1,-3).
        WX(13, 1) = 0 : WX(13, 2) = -1 : WX(13, 3) = 0
        WY(13, 1) = -1 : WY(13, 2) = 0 : WY(13, 3) = 0
        WZ(13, 1) = 0 : WZ(13, 2) = 0 : WZ(13, 3) = -1

        WX(14, 1) = 0 : WX(14, 2) = -1 : WX(14, 3) = 0
        WY(14, 1) = 1 : WY(14, 2) = 0 : WY(14, 3) = 0
        WZ(14, 1) = 0 : WZ(14, 2) = 0 : WZ(14, 3) = 1

        WX(15, 1) = 0 : WX(15, 2) = 1 : WX(15, 3) = 0
        WY(15, 1) = -1 : WY(15, 2) = 0 : WY(15, 3) = 0
        WZ(15, 1) = 0 : WZ(15, 2) = 0 : WZ(15, 3) = 1

        WX(16, 1) = 0 : WX(16, 2) = 1 : WX(16, 3) = 0
        WY(16, 1) = 1 : WY(16, 2) = 0 : WY(16, 3) = 0
        WZ(16, 1) = 0 : WZ(16, 2) = 0 : WZ(16, 3) = -1

        ' Rows 17 to 20 swap k and l.
        WX(17, 1) = -1 : WX(17, 2) = 0 : WX(17, 3) = 0
        WY(17, 1) = 0 : WY(17, 2) = 0 : WY(17, 3) = -1
        WZ(17, 1) = 0 : WZ(17, 2) = -1 : WZ(17, 3) = 0

        WX(18, 1) = -1 : WX(18, 2) = 0 : WX(18, 3) = 0
        WY(18, 1) = 0 : WY(18, 2) = 0 : WY(18, 3) = 1
        WZ(18, 1) = 0 : WZ(18, 2) = 1 : WZ(18, 3) = 0

        WX(19, 1) = 1 : WX(19, 2) = 0 : WX(19, 3) = 0
        WY(19, 1) = 0 : WY(19, 2) = 0 : WY(19, 3) = -1
        WZ(19, 1) = 0 : WZ(19, 2) = 1 : WZ(19, 3) = 0

        WX(20, 1) = 1 : WX(20, 2) = 0 : WX(20, 3) = 0
        WY(20, 1) = 0 : WY(20, 2) = 0 : WY(20, 3) = 1
        WZ(20, 1) = 0 : WZ(20, 2) = -1 : WZ(20, 3) = 0

        ' Rows 21 to 24 swap h and l.
        WX(21, 1) = 0 : WX(21, 2) = 0 : WX(21, 3) = -1
        WY(21, 1) = 0 : WY(21, 2) = -1 : WY(21, 3) = 0
        WZ(21, 1) = -1 : WZ(21, 2) = 0 : WZ(21, 3) = 0

        WX(22, 1) = 0 : WX(22, 2) = 0 : WX(22, 3) = -1
        WY(22, 1) = 0 : WY(22, 2) = 1 : WY(22, 3) = 0
        WZ(22, 1) = 1 : WZ(22, 2) = 0 : WZ(22, 3) = 0

        WX(23, 1) = 0 : WX(23, 2) = 0 : WX(23, 3) = 1
        WY(23, 1) = 0 : WY(23, 2) = -1 : WY(23, 3) = 0
        WZ(23, 1) = 1 : WZ(23, 2) = 0 : WZ(23, 3) = 0

        WX(24, 1) = 0 : WX(24, 2) = 0 : WX(24, 3) = 1
        WY(24, 1) = 0 : WY(24, 2) = 1 : WY(24, 3) = 0
        WZ(24, 1) = -1 : WZ(24, 2) = 0 : WZ(24, 3) = 0

    End Sub

    'SYMMETRY_OP_31  -43m
    Public Sub SYMMETRY_OP_31()

        ' Operations 2 to 12 are those of class 23; 13 to 24 swap two indices and flip none or two
        ' signs, the diagonal mirrors and the fourfold rotoinversions.
        SYMMETRY_OP_28()

        ' Each of rows 13 to 24 is the negative of the same row of class 432; for example, row 13
        ' maps (1,2,3) to (2,1,3) instead of (-2,-1,-3).
        WX(13, 1) = 0 : WX(13, 2) = 1 : WX(13, 3) = 0
        WY(13, 1) = 1 : WY(13, 2) = 0 : WY(13, 3) = 0
        WZ(13, 1) = 0 : WZ(13, 2) = 0 : WZ(13, 3) = 1

        WX(14, 1) = 0 : WX(14, 2) = 1 : WX(14, 3) = 0
        WY(14, 1) = -1 : WY(14, 2) = 0 : WY(14, 3) = 0
        WZ(14, 1) = 0 : WZ(14, 2) = 0 : WZ(14, 3) = -1

        WX(15, 1) = 0 : WX(15, 2) = -1 : WX(15, 3) = 0
        WY(15, 1) = 1 : WY(15, 2) = 0 : WY(15, 3) = 0
        WZ(15, 1) = 0 : WZ(15, 2) = 0 : WZ(15, 3) = -1

        WX(16, 1) = 0 : WX(16, 2) = -1 : WX(16, 3) = 0
        WY(16, 1) = -1 : WY(16, 2) = 0 : WY(16, 3) = 0
        WZ(16, 1) = 0 : WZ(16, 2) = 0 : WZ(16, 3) = 1

        ' Rows 17 to 20 swap k and l, and rows 21 to 24 swap h and l.
        WX(17, 1) = 1 : WX(17, 2) = 0 : WX(17, 3) = 0
        WY(17, 1) = 0 : WY(17, 2) = 0 : WY(17, 3) = 1
        WZ(17, 1) = 0 : WZ(17, 2) = 1 : WZ(17, 3) = 0

        WX(18, 1) = 1 : WX(18, 2) = 0 : WX(18, 3) = 0
        WY(18, 1) = 0 : WY(18, 2) = 0 : WY(18, 3) = -1
        WZ(18, 1) = 0 : WZ(18, 2) = -1 : WZ(18, 3) = 0

        WX(19, 1) = -1 : WX(19, 2) = 0 : WX(19, 3) = 0
        WY(19, 1) = 0 : WY(19, 2) = 0 : WY(19, 3) = 1
        WZ(19, 1) = 0 : WZ(19, 2) = -1 : WZ(19, 3) = 0

        WX(20, 1) = -1 : WX(20, 2) = 0 : WX(20, 3) = 0
        WY(20, 1) = 0 : WY(20, 2) = 0 : WY(20, 3) = -1
        WZ(20, 1) = 0 : WZ(20, 2) = 1 : WZ(20, 3) = 0

        WX(21, 1) = 0 : WX(21, 2) = 0 : WX(21, 3) = 1
        WY(21, 1) = 0 : WY(21, 2) = 1 : WY(21, 3) = 0
        WZ(21, 1) = 1 : WZ(21, 2) = 0 : WZ(21, 3) = 0

        WX(22, 1) = 0 : WX(22, 2) = 0 : WX(22, 3) = 1
        WY(22, 1) = 0 : WY(22, 2) = -1 : WY(22, 3) = 0
        WZ(22, 1) = -1 : WZ(22, 2) = 0 : WZ(22, 3) = 0

        WX(23, 1) = 0 : WX(23, 2) = 0 : WX(23, 3) = -1
        WY(23, 1) = 0 : WY(23, 2) = 1 : WY(23, 3) = 0
        WZ(23, 1) = -1 : WZ(23, 2) = 0 : WZ(23, 3) = 0

        WX(24, 1) = 0 : WX(24, 2) = 0 : WX(24, 3) = -1
        WY(24, 1) = 0 : WY(24, 2) = -1 : WY(24, 3) = 0
        WZ(24, 1) = 1 : WZ(24, 2) = 0 : WZ(24, 3) = 0

    End Sub

    ''' <summary>
    ''' Generates the faces of the form {IH1 IH2 IH3} for the class in CLASS_F8 and records each new
    ''' one through TR. A True sw (個別名称) numbers the names. Operation 1 is the identity; the
    ''' SYMMETRY_OP_n table of the class fills operations 2 to N_OP.
    ''' </summary>
    Public Sub SYMMETRY_OP(ByVal sw As Boolean)
        '  対称操作による面生成
        Dim i As Integer, j As Integer, N_OP As Integer

        ' Row 1 is rewritten on every call, so operation 1 always reproduces the entered face; no
        ' class routine writes row 1.
        WX(1, 1) = 1 : WX(1, 2) = 0 : WX(1, 3) = 0
        WY(1, 1) = 0 : WY(1, 2) = 1 : WY(1, 3) = 0
        WZ(1, 1) = 0 : WZ(1, 2) = 0 : WZ(1, 3) = 1

        ' The names are those the class check boxes and the loaded files give; no class gives the
        ' entered face alone.
        Select Case CLASS_F8
            ' The N_OP beside each call must equal the last row that the routine fills. WX, WY and
            ' WZ are never cleared, so rows above N_OP may still hold values from an earlier
            ' class, and they are harmless only because the loop stops at N_OP.
            Case "1" : SYMMETRY_OP_1() : N_OP = 1
            Case "-1" : SYMMETRY_OP_2() : N_OP = 2
            Case "2" : SYMMETRY_OP_3() : N_OP = 2
            Case "m" : SYMMETRY_OP_4() : N_OP = 2
            Case "2/m" : SYMMETRY_OP_5() : N_OP = 4
            Case "222" : SYMMETRY_OP_6() : N_OP = 4
            Case "mm2" : SYMMETRY_OP_7() : N_OP = 4
            Case "mmm" : SYMMETRY_OP_8() : N_OP = 8
            Case "4" : SYMMETRY_OP_9() : N_OP = 4
            Case "-4" : SYMMETRY_OP_10() : N_OP = 4
            Case "4/m" : SYMMETRY_OP_11() : N_OP = 8
            Case "422" : SYMMETRY_OP_12() : N_OP = 8
            Case "4mm" : SYMMETRY_OP_13() : N_OP = 8
            Case "-42m" : SYMMETRY_OP_14() : N_OP = 8
            ' Cases match the exact text of CLASS_F8, so these setting variants must be written
            ' here exactly as CLASS_F8 holds them, including the two spaces before the suffix.
            Case "-42m  ab軸上に鏡面" : SYMMETRY_OP_114() : N_OP = 8
            Case "4/mmm" : SYMMETRY_OP_15() : N_OP = 16
            Case "3" : SYMMETRY_OP_16() : N_OP = 3
            Case "-3" : SYMMETRY_OP_17() : N_OP = 6
            Case "32" : SYMMETRY_OP_18() : N_OP = 6
            Case "32  a1-3軸間に2回軸" : SYMMETRY_OP_118() : N_OP = 6
            ' "3m" and "31m" share one routine, and "-6m2" and "-62m" share another.
            Case "3m", "31m" : SYMMETRY_OP_19() : N_OP = 6
            Case "3m  a1-3軸間に鏡面", "3m1  a1-3軸間に鏡面" : SYMMETRY_OP_119() : N_OP = 6
            Case "-3m" : SYMMETRY_OP_20() : N_OP = 12
            Case "-3m  a1-3軸上に鏡面" : SYMMETRY_OP_120() : N_OP = 12
            Case "6" : SYMMETRY_OP_21() : N_OP = 6
            Case "-6" : SYMMETRY_OP_22() : N_OP = 6
            Case "6/m" : SYMMETRY_OP_23() : N_OP = 12
            Case "622" : SYMMETRY_OP_24() : N_OP = 12
            Case "6mm" : SYMMETRY_OP_25() : N_OP = 12
            Case "-6m2", "-62m" : SYMMETRY_OP_26() : N_OP = 12
            Case "-6m2  a1-3軸間に2回軸･鏡面" : SYMMETRY_OP_126() : N_OP = 12
            Case "6/mmm" : SYMMETRY_OP_27() : N_OP = 24
            Case "23" : SYMMETRY_OP_28() : N_OP = 12
            Case "m3" : SYMMETRY_OP_29() : N_OP = 24
            Case "432" : SYMMETRY_OP_30() : N_OP = 24
            Case "-43m" : SYMMETRY_OP_31() : N_OP = 24
            Case "m3m" : SYMMETRY_OP_32() : N_OP = 48
            ' The class check-box handlers set CLASS_F8 to "" when their box is cleared, which
            ' lands here.
            Case Else : N_OP = 1
        End Select

        ' Each operation is a 3x3 integer matrix times the column (IH1, IH2, IH3); the result goes
        ' into IH, which TR reads.
        For i = 1 To N_OP
            ' For class "4", row 2 is (0,-1,0 / 1,0,0 / 0,0,1), so (1,0,0) becomes (0,1,0).
            IH(1) = WX(i, 1) * IH1 + WX(i, 2) * IH2 + WX(i, 3) * IH3
            IH(2) = WY(i, 1) * IH1 + WY(i, 2) * IH2 + WY(i, 3) * IH3
            IH(3) = WZ(i, 1) * IH1 + WZ(i, 2) * IH2 + WZ(i, 3) * IH3

            ' A face already in the list (entered before, or given by an earlier operation of a
            ' special form) is not added again.
            For j = 1 To NP_F8
                ' IHP_F8 holds the indices as text, which TR writes with CStr, so Val turns them
                ' back into numbers for the comparison. Faces that TR added earlier in this loop
                ' are in the list too, so a special form is recorded only once: (0,0,1) in class
                ' "4" adds one face, and (1,0,0) in m3m adds six faces, not 48.
                If Val(IHP_F8(j, 1)) = IH(1) And Val(IHP_F8(j, 2)) = IH(2) And Val(IHP_F8(j, 3)) = IH(3) Then Exit For
            Next j

            ' On a match, Exit For leaves j at or below NP_F8; when no face matches, the For loop
            ' ends with j = NP_F8 + 1. With an empty list (NP_F8 = 0) the loop body never runs, j
            ' is 1, and the face is added.
            If j > NP_F8 Then
                Call TR(sw)
                ' Once TR has refused a face at the 200-face limit, the remaining operations are
                ' skipped.
                If NP_MAX_ERR = 1 Then Exit Sub
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Appends the face held in IH as entry NP_F8 + 1 of the F8 arrays, storing its indices, D0I,
    ''' GRI and a name. The sw argument comes from the Boolean of SYMMETRY_OP, where True converts
    ''' to -1, a nonzero value, and False converts to 0.
    ''' </summary>
    Public Sub TR(ByVal sw As Integer)
        '  面出力ルーチン
        Dim i As Object
        ' Neither TR nor SYMMETRY_OP sets NP_MAX_ERR back to 0, so after the limit has been hit
        ' every call returns here until other code clears it.
        If NP_MAX_ERR = 1 Then Exit Sub

        ' The arrays hold at most 200 faces. With NP_F8 = 199 the 200th face is still added; with
        ' NP_F8 = 200 the check gives 201 > 200, so the face is refused and the user is told.
        If NP_F8 + 1 > 200 Then
            NP_MAX_ERR = 1
            BeepB()
            MsgBox("面数が２００面を越えてしまうので、この処理は実行しません。", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Text)
            Exit Sub
        End If

        ' NP_F8 now indexes the new entry and doubles as the face count read by the duplicate
        ' search in SYMMETRY_OP.
        NP_F8 = NP_F8 + 1
        NP_NAME_SUBNO = NP_NAME_SUBNO + 1
        For i = 1 To 3
            ' The indices are stored as text, which is why SYMMETRY_OP compares them through Val.
            IHP_F8(NP_F8, i) = CStr(IH(i))
        Next i
        D0_F8(NP_F8) = CStr(D0I)
        GR_F8(NP_F8) = CStr(GRI)
        ' With TextBox13 holding "a" and NP_NAME_SUBNO starting at 0, three numbered faces become
        ' a1, a2 and a3; without numbering, all three are named a.
        If sw <> 0 Then
            NP_NAME_F8(NP_F8) = Trim(TextBox13.Text) + CStr(NP_NAME_SUBNO)
        Else
            NP_NAME_F8(NP_F8) = Trim(TextBox13.Text)
        End If
    End Sub


    ''' <summary>
    ''' Selects class 432 when checked and clears the class when unchecked.
    ''' </summary>
    Private Sub CheckBox100_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox100.CheckedChanged

        If CheckBox100.Checked = True Then

            ' Only one class box stays checked. Each box cleared here raises its own
            ' CheckedChanged only if it was checked, and in the else branch of a handler like
            ' CheckBox101's that resets CLASS_F8 to "", so CLASS_F8 must be assigned after this
            ' block.
            CheckBox70.Checked = False
            CheckBox71.Checked = False
            CheckBox72.Checked = False
            CheckBox73.Checked = False
            CheckBox74.Checked = False
            CheckBox75.Checked = False
            CheckBox76.Checked = False

            CheckBox80.Checked = False
            CheckBox81.Checked = False
            CheckBox82.Checked = False
            CheckBox83.Checked = False
            CheckBox84.Checked = False
            CheckBox85.Checked = False
            CheckBox86.Checked = False

            CheckBox90.Checked = False
            CheckBox91.Checked = False
            CheckBox92.Checked = False

            CheckBox93.Checked = False
            CheckBox94.Checked = False
            CheckBox95.Checked = False

            CheckBox101.Checked = False
            CheckBox102.Checked = False
            CheckBox103.Checked = False

            CheckBox110.Checked = False
            CheckBox111.Checked = False
            CheckBox112.Checked = False
            CheckBox113.Checked = False

            CheckBox121.Checked = False
            CheckBox122.Checked = False

            CheckBox131.Checked = False
            CheckBox132.Checked = False

            CheckBox1.Checked = False
            CheckBox2.Checked = False
            CheckBox3.Checked = False
            CheckBox4.Checked = False
            CheckBox6.Checked = False

            ' During a load, the angle boxes are refilled from AD_F8(4) to AD_F8(6); otherwise
            ' FORM8_CHG records that the settings changed.
            If FORM8_LOAD = 1 Then
                TextBox7.Text = CStr(AD_F8(4))
                TextBox8.Text = CStr(AD_F8(5))
                TextBox9.Text = CStr(AD_F8(6))

            Else
                FORM8_CHG = 1

            End If
            ' This text must match a Case in SYMMETRY_OP, otherwise only the entered face is
            ' produced.
            CLASS_F8 = "432"
            ' The argument matches the number of the table routine for the same class,
            ' SYMMETRY_OP_30 for "432".
            CREATE_INF(30)
            TextBox18.Text = "ペッツ鉱、イソ鉄白金"

            ' The angle checks run only when no load is under way.
            If FORM8_LOAD = 1 Or FORM8_KESSHOW_LOAD = 1 Then
            Else

                ' With FORM8_DBLOAD set, all three angles become 90 without asking.
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = CStr(90)
                    TextBox8.Text = CStr(90)
                    TextBox9.Text = CStr(90)

                End If

                ' The test compares text, so "90.0" or " 90" counts as wrong and brings up the
                ' prompt; answering No leaves the value as it is.
                If TextBox7.Text <> "90" Then
                    If MsgBox("αが不正です。９０°に修正しますか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Text) = MsgBoxResult.Yes Then
                        TextBox7.Text = CStr(90)
                    End If
                End If

                If TextBox8.Text <> "90" Then
                    If MsgBox("βが不正です。９０°に修正しますか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Text) = MsgBoxResult.Yes Then
                        TextBox8.Text = CStr(90)
                    End If
                End If

                If TextBox9.Text <> "90" Then
                    If MsgBox("γが不正です。９０°に修正しますか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Text) = MsgBoxResult.Yes Then
                        TextBox9.Text = CStr(90)
                    End If
                End If

            End If

        Else
            ' An empty class makes SYMMETRY_OP use its Case Else, so only the entered face is
            ' added.
            CLASS_F8 = ""

        End If
        ' Label41 shows the current class, which is blank after the box is unchecked.
        Label41.Text = "　面生成条件：　CLASS指定 =  " + CLASS_F8

    End Sub

    ''' <summary>
    ''' Selects class -42m when checked, and follows the same steps as the handler for CheckBox100.
    ''' </summary>
    Private Sub CheckBox101_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox101.CheckedChanged
        If CheckBox101.Checked = True Then

            CheckBox70.Checked = False
            CheckBox71.Checked = False
            CheckBox72.Checked = False
            CheckBox73.Checked = False
            CheckBox74.Checked = False
            CheckBox75.Checked = False
            CheckBox76.Checked = False

            CheckBox80.Checked = False
            CheckBox81.Checked = False
            CheckBox82.Checked = False
            CheckBox83.Checked = False
            CheckBox84.Checked = False
            CheckBox85.Checked = False
            CheckBox86.Checked = False

            CheckBox90.Checked = False
            CheckBox91.Checked = False
            CheckBox92.Checked = False

            CheckBox93.Checked = False
            CheckBox94.Checked = False
            CheckBox95.Checked = False

            ' Clearing CheckBox100 runs its handler, which sets CLASS_F8 to "" and updates
            ' Label41; both are set again further down.
            CheckBox100.Checked = False
            CheckBox102.Checked = False
            CheckBox103.Checked = False

            CheckBox110.Checked = False
            CheckBox111.Checked = False
            CheckBox112.Checked = False
            CheckBox113.Checked = False

            CheckBox121.Checked = False
            CheckBox122.Checked = False

            CheckBox131.Checked = False
            CheckBox132.Checked = False

            CheckBox1.Checked = False
            CheckBox2.Checked = False
            CheckBox3.Checked = False
            CheckBox4.Checked = False
            CheckBox6.Checked = False

            If FORM8_LOAD = 1 Then
                TextBox7.Text = CStr(AD_F8(4))
                TextBox8.Text = CStr(AD_F8(5))
                TextBox9.Text = CStr(AD_F8(6))

            Else
                FORM8_CHG = 1

            End If
            ' This plain text selects SYMMETRY_OP_14, whose twofolds lie on the a and b axes, not
            ' the "-42m  ab軸上に鏡面" setting.
            CLASS_F8 = "-42m"
            ' The argument 14 matches SYMMETRY_OP_14, the table routine for this class.
            CREATE_INF(14)
            TextBox18.Text = "黄銅鉱、黄錫鉱、ゴナルド沸石、岡山石、ゲーレン石"

            If FORM8_LOAD = 1 Or FORM8_KESSHOW_LOAD = 1 Then
            Else

                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = CStr(90)
                    TextBox8.Text = CStr(90)
                    TextBox9.Text = CStr(90)

                End If

                ' Even for this tetragonal class all three angles are checked against exactly
                ' "90".
                If TextBox7.Text <> "90" Then
                    If MsgBox("αが不正です。９０°に修正しますか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Text) = MsgBoxResult.Yes Then
                        TextBox7.Text = CStr(90)
                    End If
                End If

                If TextBox8.Text <> "90" Then
                    If MsgBox("βが不正です。９０°に修正しますか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Text) = MsgBoxResult.Yes Then
                        TextBox8.Text = CStr(90)
                    End If
                End If

                If TextBox9.Text <> "90" Then
                    If MsgBox("γが不正です。９０°に修正しますか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Text) = MsgBoxResult.Yes Then
                        TextBox9.Text = CStr(90)
                    End If
                End If

            End If

        Else
            ' Unchecking leaves no class, so the next SYMMETRY_OP call adds only the entered face.
            CLASS_F8 = ""

        End If
        Label41.Text = "　面生成条件：　CLASS指定 =  " + CLASS_F8

    End Sub

End Class
