Option Strict Off
Option Explicit On
Partial Public Class Make_Cristal
	Inherits System.Windows.Forms.Form


    '---------------------------------------------------------------------------------
    'SYMMETRY_OP_114
    Public Sub SYMMETRY_OP_114()
        ' Fills slots 2 to 8 only. No routine here writes slot 1, and slots above 8 keep whatever
        ' an earlier call left there, so the caller has to track how many slots are in use. Slot 2
        ' is the twofold rotation about z: (x, y, z) becomes (-x, -y, z).
        WX(2, 1) = -1 'row 1 col 1
        WX(2, 2) = 0 'row 1 col 2
        WX(2, 3) = 0 'row 1 col 3
        WY(2, 1) = 0 'row 2 col 1
        WY(2, 2) = -1 'row 2 col 2
        WY(2, 3) = 0 'row 2 col 3
        WZ(2, 1) = 0 'row 3 col 1
        WZ(2, 2) = 0 'row 3 col 2
        WZ(2, 3) = 1 'row 3 col 3

        ' Mirror normal to y. Its determinant is -1, so it reverses handedness, as the mirror in
        ' slot 4 does.
        WX(3, 1) = 1 'row 1 col 1
        WX(3, 2) = 0 'row 1 col 2
        WX(3, 3) = 0 'row 1 col 3
        WY(3, 1) = 0 'row 2 col 1
        WY(3, 2) = -1 'row 2 col 2
        WY(3, 3) = 0 'row 2 col 3
        WZ(3, 1) = 0 'row 3 col 1
        WZ(3, 2) = 0 'row 3 col 2
        WZ(3, 3) = 1 'row 3 col 3

        WX(4, 1) = -1 'row 1 col 1
        WX(4, 2) = 0 'row 1 col 2
        WX(4, 3) = 0 'row 1 col 3
        WY(4, 1) = 0 'row 2 col 1
        WY(4, 2) = 1 'row 2 col 2
        WY(4, 3) = 0 'row 2 col 3
        WZ(4, 1) = 0 'row 3 col 1
        WZ(4, 2) = 0 'row 3 col 2
        WZ(4, 3) = 1 'row 3 col 3

        ' Fourfold rotoinversion: (x, y, z) becomes (-y, x, -z). Applied twice it gives (-x, -y,
        ' z), which is slot 2, and its determinant is -1.
        WX(5, 1) = 0 'row 1 col 1
        WX(5, 2) = -1 'row 1 col 2
        WX(5, 3) = 0 'row 1 col 3
        WY(5, 1) = 1 'row 2 col 1
        WY(5, 2) = 0 'row 2 col 2
        WY(5, 3) = 0 'row 2 col 3
        WZ(5, 1) = 0 'row 3 col 1
        WZ(5, 2) = 0 'row 3 col 2
        WZ(5, 3) = -1 'row 3 col 3


        ' Inverse of slot 5: here (1, 0, 0) goes to (0, -1, 0), while slot 5 sends it to (0, 1,
        ' 0).
        WX(6, 1) = 0 'row 1 col 1
        WX(6, 2) = 1 'row 1 col 2
        WX(6, 3) = 0 'row 1 col 3
        WY(6, 1) = -1 'row 2 col 1
        WY(6, 2) = 0 'row 2 col 2
        WY(6, 3) = 0 'row 2 col 3
        WZ(6, 1) = 0 'row 3 col 1
        WZ(6, 2) = 0 'row 3 col 2
        WZ(6, 3) = -1 'row 3 col 3

        ' Swaps x and y and negates z, giving determinant +1, so this is a twofold rotation even
        ' though its xy block alone is a reflection.
        WX(7, 1) = 0 'row 1 col 1
        WX(7, 2) = 1 'row 1 col 2
        WX(7, 3) = 0 'row 1 col 3
        WY(7, 1) = 1 'row 2 col 1
        WY(7, 2) = 0 'row 2 col 2
        WY(7, 3) = 0 'row 2 col 3
        WZ(7, 1) = 0 'row 3 col 1
        WZ(7, 2) = 0 'row 3 col 2
        WZ(7, 3) = -1 'row 3 col 3

        ' Twofold about the other diagonal: (1, -1, 0) is kept and (1, 1, 0) becomes (-1, -1, 0).
        WX(8, 1) = 0 'row 1 col 1
        WX(8, 2) = -1 'row 1 col 2
        WX(8, 3) = 0 'row 1 col 3
        WY(8, 1) = -1 'row 2 col 1
        WY(8, 2) = 0 'row 2 col 2
        WY(8, 3) = 0 'row 2 col 3
        WZ(8, 1) = 0 'row 3 col 1
        WZ(8, 2) = 0 'row 3 col 2
        WZ(8, 3) = -1 'row 3 col 3
    End Sub


    '---------------------------------------------------------------------------------
    'SYMMETRY_OP_15

    Public Sub SYMMETRY_OP_15()
        ' Fills slots 2 to 16, the largest set in this file. If a routine with fewer slots runs
        ' afterwards, the slots above its last one still hold these matrices.
        WX(2, 1) = -1 'row 1 col 1
        WX(2, 2) = 0 'row 1 col 2
        WX(2, 3) = 0 'row 1 col 3
        WY(2, 1) = 0 'row 2 col 1
        WY(2, 2) = -1 'row 2 col 2
        WY(2, 3) = 0 'row 2 col 3
        WZ(2, 1) = 0 'row 3 col 1
        WZ(2, 2) = 0 'row 3 col 2
        WZ(2, 3) = 1 'row 3 col 3


        ' Mirror normal to z: only the z sign changes.
        WX(3, 1) = 1 'row 1 col 1
        WX(3, 2) = 0 'row 1 col 2
        WX(3, 3) = 0 'row 1 col 3
        WY(3, 1) = 0 'row 2 col 1
        WY(3, 2) = 1 'row 2 col 2
        WY(3, 3) = 0 'row 2 col 3
        WZ(3, 1) = 0 'row 3 col 1
        WZ(3, 2) = 0 'row 3 col 2
        WZ(3, 3) = -1 'row 3 col 3

        ' Inversion: (1, 2, 3) becomes (-1, -2, -3). Because of it, every slot here has a partner
        ' equal to its negative, e.g. slot 12 is the negative of slot 9.
        WX(4, 1) = -1 'row 1 col 1
        WX(4, 2) = 0 'row 1 col 2
        WX(4, 3) = 0 'row 1 col 3
        WY(4, 1) = 0 'row 2 col 1
        WY(4, 2) = -1 'row 2 col 2
        WY(4, 3) = 0 'row 2 col 3
        WZ(4, 1) = 0 'row 3 col 1
        WZ(4, 2) = 0 'row 3 col 2
        WZ(4, 3) = -1 'row 3 col 3


        ' Slots 5 and 6 are mirrors normal to x and y. Slots 7 and 8 are twofolds about y and x,
        ' with slot 7 equal to minus slot 6 and slot 8 equal to minus slot 5.
        WX(5, 1) = -1 'row 1 col 1
        WX(5, 2) = 0 'row 1 col 2
        WX(5, 3) = 0 'row 1 col 3
        WY(5, 1) = 0 'row 2 col 1
        WY(5, 2) = 1 'row 2 col 2
        WY(5, 3) = 0 'row 2 col 3
        WZ(5, 1) = 0 'row 3 col 1
        WZ(5, 2) = 0 'row 3 col 2
        WZ(5, 3) = 1 'row 3 col 3

        WX(6, 1) = 1 'row 1 col 1
        WX(6, 2) = 0 'row 1 col 2
        WX(6, 3) = 0 'row 1 col 3
        WY(6, 1) = 0 'row 2 col 1
        WY(6, 2) = -1 'row 2 col 2
        WY(6, 3) = 0 'row 2 col 3
        WZ(6, 1) = 0 'row 3 col 1
        WZ(6, 2) = 0 'row 3 col 2
        WZ(6, 3) = 1 'row 3 col 3

        WX(7, 1) = -1 'row 1 col 1
        WX(7, 2) = 0 'row 1 col 2
        WX(7, 3) = 0 'row 1 col 3
        WY(7, 1) = 0 'row 2 col 1
        WY(7, 2) = 1 'row 2 col 2
        WY(7, 3) = 0 'row 2 col 3
        WZ(7, 1) = 0 'row 3 col 1
        WZ(7, 2) = 0 'row 3 col 2
        WZ(7, 3) = -1 'row 3 col 3

        WX(8, 1) = 1 'row 1 col 1
        WX(8, 2) = 0 'row 1 col 2
        WX(8, 3) = 0 'row 1 col 3
        WY(8, 1) = 0 'row 2 col 1
        WY(8, 2) = -1 'row 2 col 2
        WY(8, 3) = 0 'row 2 col 3
        WZ(8, 1) = 0 'row 3 col 1
        WZ(8, 2) = 0 'row 3 col 2
        WZ(8, 3) = -1 'row 3 col 3

        ' Fourfold rotation about z: (1, 0, 0) goes to (0, 1, 0). Slot 10 is its inverse.
        WX(9, 1) = 0 'row 1 col 1
        WX(9, 2) = -1 'row 1 col 2
        WX(9, 3) = 0 'row 1 col 3
        WY(9, 1) = 1 'row 2 col 1
        WY(9, 2) = 0 'row 2 col 2
        WY(9, 3) = 0 'row 2 col 3
        WZ(9, 1) = 0 'row 3 col 1
        WZ(9, 2) = 0 'row 3 col 2
        WZ(9, 3) = 1 'row 3 col 3

        WX(10, 1) = 0 'row 1 col 1
        WX(10, 2) = 1 'row 1 col 2
        WX(10, 3) = 0 'row 1 col 3
        WY(10, 1) = -1 'row 2 col 1
        WY(10, 2) = 0 'row 2 col 2
        WY(10, 3) = 0 'row 2 col 3
        WZ(10, 1) = 0 'row 3 col 1
        WZ(10, 2) = 0 'row 3 col 2
        WZ(10, 3) = 1 'row 3 col 3


        ' Slots 11 and 12 repeat slots 9 and 10 with z negated, which makes them fourfold
        ' rotoinversions. Slot 11 applied twice gives slot 2.
        WX(11, 1) = 0 'row 1 col 1
        WX(11, 2) = -1 'row 1 col 2
        WX(11, 3) = 0 'row 1 col 3
        WY(11, 1) = 1 'row 2 col 1
        WY(11, 2) = 0 'row 2 col 2
        WY(11, 3) = 0 'row 2 col 3
        WZ(11, 1) = 0 'row 3 col 1
        WZ(11, 2) = 0 'row 3 col 2
        WZ(11, 3) = -1 'row 3 col 3

        WX(12, 1) = 0 'row 1 col 1
        WX(12, 2) = 1 'row 1 col 2
        WX(12, 3) = 0 'row 1 col 3
        WY(12, 1) = -1 'row 2 col 1
        WY(12, 2) = 0 'row 2 col 2
        WY(12, 3) = 0 'row 2 col 3
        WZ(12, 1) = 0 'row 3 col 1
        WZ(12, 2) = 0 'row 3 col 2
        WZ(12, 3) = -1 'row 3 col 3


        ' Slots 13 and 14 are mirrors through the diagonal planes (determinant -1), keeping z.
        ' Slots 15 and 16 are the same with z negated, which turns them into twofold rotations.
        WX(13, 1) = 0 'row 1 col 1
        WX(13, 2) = 1 'row 1 col 2
        WX(13, 3) = 0 'row 1 col 3
        WY(13, 1) = 1 'row 2 col 1
        WY(13, 2) = 0 'row 2 col 2
        WY(13, 3) = 0 'row 2 col 3
        WZ(13, 1) = 0 'row 3 col 1
        WZ(13, 2) = 0 'row 3 col 2
        WZ(13, 3) = 1 'row 3 col 3

        WX(14, 1) = 0 'row 1 col 1
        WX(14, 2) = -1 'row 1 col 2
        WX(14, 3) = 0 'row 1 col 3
        WY(14, 1) = -1 'row 2 col 1
        WY(14, 2) = 0 'row 2 col 2
        WY(14, 3) = 0 'row 2 col 3
        WZ(14, 1) = 0 'row 3 col 1
        WZ(14, 2) = 0 'row 3 col 2
        WZ(14, 3) = 1 'row 3 col 3

        WX(15, 1) = 0 'row 1 col 1
        WX(15, 2) = 1 'row 1 col 2
        WX(15, 3) = 0 'row 1 col 3
        WY(15, 1) = 1 'row 2 col 1
        WY(15, 2) = 0 'row 2 col 2
        WY(15, 3) = 0 'row 2 col 3
        WZ(15, 1) = 0 'row 3 col 1
        WZ(15, 2) = 0 'row 3 col 2
        WZ(15, 3) = -1 'row 3 col 3

        WX(16, 1) = 0 'row 1 col 1
        WX(16, 2) = -1 'row 1 col 2
        WX(16, 3) = 0 'row 1 col 3
        WY(16, 1) = -1 'row 2 col 1
        WY(16, 2) = 0 'row 2 col 2
        WY(16, 3) = 0 'row 2 col 3
        WZ(16, 1) = 0 'row 3 col 1
        WZ(16, 2) = 0 'row 3 col 2
        WZ(16, 3) = -1 'row 3 col 3

    End Sub

    'SYMMETRY_OP_16
    Public Sub SYMMETRY_OP_16()
        ' Only two operations: a threefold rotation about z and its square. Row 1 mixes x and y
        ' because the x and y axes are not perpendicular here: (1, 0, 0) becomes (-1, 1, 0), then
        ' (0, -1, 0), then (1, 0, 0) again.
        WX(2, 1) = -1 'row 1 col 1
        WX(2, 2) = -1 'row 1 col 2
        WX(2, 3) = 0 'row 1 col 3
        WY(2, 1) = 1 'row 2 col 1
        WY(2, 2) = 0 'row 2 col 2
        WY(2, 3) = 0 'row 2 col 3
        WZ(2, 1) = 0 'row 3 col 1
        WZ(2, 2) = 0 'row 3 col 2
        WZ(2, 3) = 1 'row 3 col 3


        ' Square and also inverse of slot 2. This pair reappears, in swapped order, as slots 2 and
        ' 3 of most routines below.
        WX(3, 1) = 0 'row 1 col 1
        WX(3, 2) = 1 'row 1 col 2
        WX(3, 3) = 0 'row 1 col 3
        WY(3, 1) = -1 'row 2 col 1
        WY(3, 2) = -1 'row 2 col 2
        WY(3, 3) = 0 'row 2 col 3
        WZ(3, 1) = 0 'row 3 col 1
        WZ(3, 2) = 0 'row 3 col 2
        WZ(3, 3) = 1 'row 3 col 3

    End Sub

    'SYMMETRY_OP_17
    Public Sub SYMMETRY_OP_17()
        ' Same threefold pair as SYMMETRY_OP_16 in reverse slot order: here slot 2 maps (1, 0, 0)
        ' to (0, -1, 0).
        WX(2, 1) = 0 'row 1 col 1
        WX(2, 2) = 1 'row 1 col 2
        WX(2, 3) = 0 'row 1 col 3
        WY(2, 1) = -1 'row 2 col 1
        WY(2, 2) = -1 'row 2 col 2
        WY(2, 3) = 0 'row 2 col 3
        WZ(2, 1) = 0 'row 3 col 1
        WZ(2, 2) = 0 'row 3 col 2
        WZ(2, 3) = 1 'row 3 col 3


        WX(3, 1) = -1 'row 1 col 1
        WX(3, 2) = -1 'row 1 col 2
        WX(3, 3) = 0 'row 1 col 3
        WY(3, 1) = 1 'row 2 col 1
        WY(3, 2) = 0 'row 2 col 2
        WY(3, 3) = 0 'row 2 col 3
        WZ(3, 1) = 0 'row 3 col 1
        WZ(3, 2) = 0 'row 3 col 2
        WZ(3, 3) = 1 'row 3 col 3

        ' Inversion. Slots 5 and 6 are the negatives of slots 2 and 3, so each threefold here has
        ' an inverted partner.
        WX(4, 1) = -1 'row 1 col 1
        WX(4, 2) = 0 'row 1 col 2
        WX(4, 3) = 0 'row 1 col 3
        WY(4, 1) = 0 'row 2 col 1
        WY(4, 2) = -1 'row 2 col 2
        WY(4, 3) = 0 'row 2 col 3
        WZ(4, 1) = 0 'row 3 col 1
        WZ(4, 2) = 0 'row 3 col 2
        WZ(4, 3) = -1 'row 3 col 3


        ' Maps (1, 0, 0) to (0, 1, 0) and flips z. Applied three times it gives the inversion in
        ' slot 4.
        WX(5, 1) = 0 'row 1 col 1
        WX(5, 2) = -1 'row 1 col 2
        WX(5, 3) = 0 'row 1 col 3
        WY(5, 1) = 1 'row 2 col 1
        WY(5, 2) = 1 'row 2 col 2
        WY(5, 3) = 0 'row 2 col 3
        WZ(5, 1) = 0 'row 3 col 1
        WZ(5, 2) = 0 'row 3 col 2
        WZ(5, 3) = -1 'row 3 col 3

        WX(6, 1) = 1 'row 1 col 1
        WX(6, 2) = 1 'row 1 col 2
        WX(6, 3) = 0 'row 1 col 3
        WY(6, 1) = -1 'row 2 col 1
        WY(6, 2) = 0 'row 2 col 2
        WY(6, 3) = 0 'row 2 col 3
        WZ(6, 1) = 0 'row 3 col 1
        WZ(6, 2) = 0 'row 3 col 2
        WZ(6, 3) = -1 'row 3 col 3

    End Sub

    'SYMMETRY_OP_18
    Public Sub SYMMETRY_OP_18()
        ' The threefold pair as in SYMMETRY_OP_17, followed by three twofold rotations about axes
        ' in the xy plane. Each twofold has determinant +1 and negates z.
        WX(2, 1) = 0 'row 1 col 1
        WX(2, 2) = 1 'row 1 col 2
        WX(2, 3) = 0 'row 1 col 3
        WY(2, 1) = -1 'row 2 col 1
        WY(2, 2) = -1 'row 2 col 2
        WY(2, 3) = 0 'row 2 col 3
        WZ(2, 1) = 0 'row 3 col 1
        WZ(2, 2) = 0 'row 3 col 2
        WZ(2, 3) = 1 'row 3 col 3


        WX(3, 1) = -1 'row 1 col 1
        WX(3, 2) = -1 'row 1 col 2
        WX(3, 3) = 0 'row 1 col 3
        WY(3, 1) = 1 'row 2 col 1
        WY(3, 2) = 0 'row 2 col 2
        WY(3, 3) = 0 'row 2 col 3
        WZ(3, 1) = 0 'row 3 col 1
        WZ(3, 2) = 0 'row 3 col 2
        WZ(3, 3) = 1 'row 3 col 3

        WX(4, 1) = 0 'row 1 col 1
        WX(4, 2) = 1 'row 1 col 2
        WX(4, 3) = 0 'row 1 col 3
        WY(4, 1) = 1 'row 2 col 1
        WY(4, 2) = 0 'row 2 col 2
        WY(4, 3) = 0 'row 2 col 3
        WZ(4, 1) = 0 'row 3 col 1
        WZ(4, 2) = 0 'row 3 col 2
        WZ(4, 3) = -1 'row 3 col 3

        ' Each of slots 4 to 6 is its own inverse: here (1, 0, 0) goes to (1, -1, 0) and back to
        ' (1, 0, 0).
        WX(5, 1) = 1 'row 1 col 1
        WX(5, 2) = 0 'row 1 col 2
        WX(5, 3) = 0 'row 1 col 3
        WY(5, 1) = -1 'row 2 col 1
        WY(5, 2) = -1 'row 2 col 2
        WY(5, 3) = 0 'row 2 col 3
        WZ(5, 1) = 0 'row 3 col 1
        WZ(5, 2) = 0 'row 3 col 2
        WZ(5, 3) = -1 'row 3 col 3

        WX(6, 1) = -1 'row 1 col 1
        WX(6, 2) = -1 'row 1 col 2
        WX(6, 3) = 0 'row 1 col 3
        WY(6, 1) = 0 'row 2 col 1
        WY(6, 2) = 1 'row 2 col 2
        WY(6, 3) = 0 'row 2 col 3
        WZ(6, 1) = 0 'row 3 col 1
        WZ(6, 2) = 0 'row 3 col 2
        WZ(6, 3) = -1 'row 3 col 3

    End Sub

    'SYMMETRY_OP_118
    Public Sub SYMMETRY_OP_118()
        ' Same threefold pair as SYMMETRY_OP_18; only the twofold axes differ.
        WX(2, 1) = 0 'row 1 col 1
        WX(2, 2) = 1 'row 1 col 2
        WX(2, 3) = 0 'row 1 col 3
        WY(2, 1) = -1 'row 2 col 1
        WY(2, 2) = -1 'row 2 col 2
        WY(2, 3) = 0 'row 2 col 3
        WZ(2, 1) = 0 'row 3 col 1
        WZ(2, 2) = 0 'row 3 col 2
        WZ(2, 3) = 1 'row 3 col 3


        WX(3, 1) = -1 'row 1 col 1
        WX(3, 2) = -1 'row 1 col 2
        WX(3, 3) = 0 'row 1 col 3
        WY(3, 1) = 1 'row 2 col 1
        WY(3, 2) = 0 'row 2 col 2
        WY(3, 3) = 0 'row 2 col 3
        WZ(3, 1) = 0 'row 3 col 1
        WZ(3, 2) = 0 'row 3 col 2
        WZ(3, 3) = 1 'row 3 col 3

        ' Opposite in sign to slot 4 of SYMMETRY_OP_18: (1, 0, 0) goes to (0, -1, 0) here but to
        ' (0, 1, 0) there, so the twofold axes point along different directions in the xy plane.
        WX(4, 1) = 0 'row 1 col 1
        WX(4, 2) = -1 'row 1 col 2
        WX(4, 3) = 0 'row 1 col 3
        WY(4, 1) = -1 'row 2 col 1
        WY(4, 2) = 0 'row 2 col 2
        WY(4, 3) = 0 'row 2 col 3
        WZ(4, 1) = 0 'row 3 col 1
        WZ(4, 2) = 0 'row 3 col 2
        WZ(4, 3) = -1 'row 3 col 3

        WX(5, 1) = -1 'row 1 col 1
        WX(5, 2) = 0 'row 1 col 2
        WX(5, 3) = 0 'row 1 col 3
        WY(5, 1) = 1 'row 2 col 1
        WY(5, 2) = 1 'row 2 col 2
        WY(5, 3) = 0 'row 2 col 3
        WZ(5, 1) = 0 'row 3 col 1
        WZ(5, 2) = 0 'row 3 col 2
        WZ(5, 3) = -1 'row 3 col 3

        WX(6, 1) = 1 'row 1 col 1
        WX(6, 2) = 1 'row 1 col 2
        WX(6, 3) = 0 'row 1 col 3
        WY(6, 1) = 0 'row 2 col 1
        WY(6, 2) = -1 'row 2 col 2
        WY(6, 3) = 0 'row 2 col 3
        WZ(6, 1) = 0 'row 3 col 1
        WZ(6, 2) = 0 'row 3 col 2
        WZ(6, 3) = -1 'row 3 col 3

    End Sub

    'SYMMETRY_OP_19
    Public Sub SYMMETRY_OP_19()
        ' Same as SYMMETRY_OP_18 except that slots 4 to 6 keep z (last entry +1). That turns the
        ' three twofolds into mirrors with determinant -1.
        WX(2, 1) = 0 'row 1 col 1
        WX(2, 2) = 1 'row 1 col 2
        WX(2, 3) = 0 'row 1 col 3
        WY(2, 1) = -1 'row 2 col 1
        WY(2, 2) = -1 'row 2 col 2
        WY(2, 3) = 0 'row 2 col 3
        WZ(2, 1) = 0 'row 3 col 1
        WZ(2, 2) = 0 'row 3 col 2
        WZ(2, 3) = 1 'row 3 col 3


        WX(3, 1) = -1 'row 1 col 1
        WX(3, 2) = -1 'row 1 col 2
        WX(3, 3) = 0 'row 1 col 3
        WY(3, 1) = 1 'row 2 col 1
        WY(3, 2) = 0 'row 2 col 2
        WY(3, 3) = 0 'row 2 col 3
        WZ(3, 1) = 0 'row 3 col 1
        WZ(3, 2) = 0 'row 3 col 2
        WZ(3, 3) = 1 'row 3 col 3

        ' Mirror through the plane x = y: (1, 0, 0) goes to (0, 1, 0) and z is unchanged.
        WX(4, 1) = 0 'row 1 col 1
        WX(4, 2) = 1 'row 1 col 2
        WX(4, 3) = 0 'row 1 col 3
        WY(4, 1) = 1 'row 2 col 1
        WY(4, 2) = 0 'row 2 col 2
        WY(4, 3) = 0 'row 2 col 3
        WZ(4, 1) = 0 'row 3 col 1
        WZ(4, 2) = 0 'row 3 col 2
        WZ(4, 3) = 1 'row 3 col 3

        WX(5, 1) = 1 'row 1 col 1
        WX(5, 2) = 0 'row 1 col 2
        WX(5, 3) = 0 'row 1 col 3
        WY(5, 1) = -1 'row 2 col 1
        WY(5, 2) = -1 'row 2 col 2
        WY(5, 3) = 0 'row 2 col 3
        WZ(5, 1) = 0 'row 3 col 1
        WZ(5, 2) = 0 'row 3 col 2
        WZ(5, 3) = 1 'row 3 col 3

        WX(6, 1) = -1 'row 1 col 1
        WX(6, 2) = -1 'row 1 col 2
        WX(6, 3) = 0 'row 1 col 3
        WY(6, 1) = 0 'row 2 col 1
        WY(6, 2) = 1 'row 2 col 2
        WY(6, 3) = 0 'row 2 col 3
        WZ(6, 1) = 0 'row 3 col 1
        WZ(6, 2) = 0 'row 3 col 2
        WZ(6, 3) = 1 'row 3 col 3

    End Sub

    'SYMMETRY_OP_119
    Public Sub SYMMETRY_OP_119()
        ' Same as SYMMETRY_OP_118 except that the last entry of slots 4 to 6 is +1, which makes
        ' them mirrors.
        WX(2, 1) = 0 'row 1 col 1
        WX(2, 2) = 1 'row 1 col 2
        WX(2, 3) = 0 'row 1 col 3
        WY(2, 1) = -1 'row 2 col 1
        WY(2, 2) = -1 'row 2 col 2
        WY(2, 3) = 0 'row 2 col 3
        WZ(2, 1) = 0 'row 3 col 1
        WZ(2, 2) = 0 'row 3 col 2
        WZ(2, 3) = 1 'row 3 col 3


        WX(3, 1) = -1 'row 1 col 1
        WX(3, 2) = -1 'row 1 col 2
        WX(3, 3) = 0 'row 1 col 3
        WY(3, 1) = 1 'row 2 col 1
        WY(3, 2) = 0 'row 2 col 2
        WY(3, 3) = 0 'row 2 col 3
        WZ(3, 1) = 0 'row 3 col 1
        WZ(3, 2) = 0 'row 3 col 2
        WZ(3, 3) = 1 'row 3 col 3

        WX(4, 1) = 0 'row 1 col 1
        WX(4, 2) = -1 'row 1 col 2
        WX(4, 3) = 0 'row 1 col 3
        WY(4, 1) = -1 'row 2 col 1
        WY(4, 2) = 0 'row 2 col 2
        WY(4, 3) = 0 'row 2 col 3
        WZ(4, 1) = 0 'row 3 col 1
        WZ(4, 2) = 0 'row 3 col 2
        WZ(4, 3) = 1 'row 3 col 3

        WX(5, 1) = -1 'row 1 col 1
        WX(5, 2) = 0 'row 1 col 2
        WX(5, 3) = 0 'row 1 col 3
        WY(5, 1) = 1 'row 2 col 1
        WY(5, 2) = 1 'row 2 col 2
        WY(5, 3) = 0 'row 2 col 3
        WZ(5, 1) = 0 'row 3 col 1
        WZ(5, 2) = 0 'row 3 col 2
        WZ(5, 3) = 1 'row 3 col 3

        WX(6, 1) = 1 'row 1 col 1
        WX(6, 2) = 1 'row 1 col 2
        WX(6, 3) = 0 'row 1 col 3
        WY(6, 1) = 0 'row 2 col 1
        WY(6, 2) = -1 'row 2 col 2
        WY(6, 3) = 0 'row 2 col 3
        WZ(6, 1) = 0 'row 3 col 1
        WZ(6, 2) = 0 'row 3 col 2
        WZ(6, 3) = 1 'row 3 col 3

    End Sub

    'SYMMETRY_OP_20
    Public Sub SYMMETRY_OP_20()
        ' Slots 2 to 6 repeat SYMMETRY_OP_18, and slots 7 to 12 are their inversions. Slot 7 is
        ' the inversion itself and slot k+6 is the negative of slot k for k from 2 to 6, so
        ' editing one half needs the matching edit in the other.
        WX(2, 1) = 0 'row 1 col 1
        WX(2, 2) = 1 'row 1 col 2
        WX(2, 3) = 0 'row 1 col 3
        WY(2, 1) = -1 'row 2 col 1
        WY(2, 2) = -1 'row 2 col 2
        WY(2, 3) = 0 'row 2 col 3
        WZ(2, 1) = 0 'row 3 col 1
        WZ(2, 2) = 0 'row 3 col 2
        WZ(2, 3) = 1 'row 3 col 3


        WX(3, 1) = -1 'row 1 col 1
        WX(3, 2) = -1 'row 1 col 2
        WX(3, 3) = 0 'row 1 col 3
        WY(3, 1) = 1 'row 2 col 1
        WY(3, 2) = 0 'row 2 col 2
        WY(3, 3) = 0 'row 2 col 3
        WZ(3, 1) = 0 'row 3 col 1
        WZ(3, 2) = 0 'row 3 col 2
        WZ(3, 3) = 1 'row 3 col 3

        WX(4, 1) = 0 'row 1 col 1
        WX(4, 2) = 1 'row 1 col 2
        WX(4, 3) = 0 'row 1 col 3
        WY(4, 1) = 1 'row 2 col 1
        WY(4, 2) = 0 'row 2 col 2
        WY(4, 3) = 0 'row 2 col 3
        WZ(4, 1) = 0 'row 3 col 1
        WZ(4, 2) = 0 'row 3 col 2
        WZ(4, 3) = -1 'row 3 col 3

        WX(5, 1) = 1 'row 1 col 1
        WX(5, 2) = 0 'row 1 col 2
        WX(5, 3) = 0 'row 1 col 3
        WY(5, 1) = -1 'row 2 col 1
        WY(5, 2) = -1 'row 2 col 2
        WY(5, 3) = 0 'row 2 col 3
        WZ(5, 1) = 0 'row 3 col 1
        WZ(5, 2) = 0 'row 3 col 2
        WZ(5, 3) = -1 'row 3 col 3

        WX(6, 1) = -1 'row 1 col 1
        WX(6, 2) = -1 'row 1 col 2
        WX(6, 3) = 0 'row 1 col 3
        WY(6, 1) = 0 'row 2 col 1
        WY(6, 2) = 1 'row 2 col 2
        WY(6, 3) = 0 'row 2 col 3
        WZ(6, 1) = 0 'row 3 col 1
        WZ(6, 2) = 0 'row 3 col 2
        WZ(6, 3) = -1 'row 3 col 3

        ' Inversion: (1, 2, 3) becomes (-1, -2, -3).
        WX(7, 1) = -1 'row 1 col 1
        WX(7, 2) = 0 'row 1 col 2
        WX(7, 3) = 0 'row 1 col 3
        WY(7, 1) = 0 'row 2 col 1
        WY(7, 2) = -1 'row 2 col 2
        WY(7, 3) = 0 'row 2 col 3
        WZ(7, 1) = 0 'row 3 col 1
        WZ(7, 2) = 0 'row 3 col 2
        WZ(7, 3) = -1 'row 3 col 3

        WX(8, 1) = 0 'row 1 col 1
        WX(8, 2) = -1 'row 1 col 2
        WX(8, 3) = 0 'row 1 col 3
        WY(8, 1) = 1 'row 2 col 1
        WY(8, 2) = 1 'row 2 col 2
        WY(8, 3) = 0 'row 2 col 3
        WZ(8, 1) = 0 'row 3 col 1
        WZ(8, 2) = 0 'row 3 col 2
        WZ(8, 3) = -1 'row 3 col 3

        WX(9, 1) = 1 'row 1 col 1
        WX(9, 2) = 1 'row 1 col 2
        WX(9, 3) = 0 'row 1 col 3
        WY(9, 1) = -1 'row 2 col 1
        WY(9, 2) = 0 'row 2 col 2
        WY(9, 3) = 0 'row 2 col 3
        WZ(9, 1) = 0 'row 3 col 1
        WZ(9, 2) = 0 'row 3 col 2
        WZ(9, 3) = -1 'row 3 col 3

        ' Negative of slot 4, so a mirror: z is kept and (1, 0, 0) goes to (0, -1, 0).
        WX(10, 1) = 0 'row 1 col 1
        WX(10, 2) = -1 'row 1 col 2
        WX(10, 3) = 0 'row 1 col 3
        WY(10, 1) = -1 'row 2 col 1
        WY(10, 2) = 0 'row 2 col 2
        WY(10, 3) = 0 'row 2 col 3
        WZ(10, 1) = 0 'row 3 col 1
        WZ(10, 2) = 0 'row 3 col 2
        WZ(10, 3) = 1 'row 3 col 3

        WX(11, 1) = -1 'row 1 col 1
        WX(11, 2) = 0 'row 1 col 2
        WX(11, 3) = 0 'row 1 col 3
        WY(11, 1) = 1 'row 2 col 1
        WY(11, 2) = 1 'row 2 col 2
        WY(11, 3) = 0 'row 2 col 3
        WZ(11, 1) = 0 'row 3 col 1
        WZ(11, 2) = 0 'row 3 col 2
        WZ(11, 3) = 1 'row 3 col 3

        WX(12, 1) = 1 'row 1 col 1
        WX(12, 2) = 1 'row 1 col 2
        WX(12, 3) = 0 'row 1 col 3
        WY(12, 1) = 0 'row 2 col 1
        WY(12, 2) = -1 'row 2 col 2
        WY(12, 3) = 0 'row 2 col 3
        WZ(12, 1) = 0 'row 3 col 1
        WZ(12, 2) = 0 'row 3 col 2
        WZ(12, 3) = 1 'row 3 col 3

    End Sub

    'SYMMETRY_OP_120
    Public Sub SYMMETRY_OP_120()
        ' Built like SYMMETRY_OP_20 but from SYMMETRY_OP_118: slot 7 is the inversion and slot k+6
        ' is the negative of slot k for k from 2 to 6.
        WX(2, 1) = 0 'row 1 col 1
        WX(2, 2) = 1 'row 1 col 2
        WX(2, 3) = 0 'row 1 col 3
        WY(2, 1) = -1 'row 2 col 1
        WY(2, 2) = -1 'row 2 col 2
        WY(2, 3) = 0 'row 2 col 3
        WZ(2, 1) = 0 'row 3 col 1
        WZ(2, 2) = 0 'row 3 col 2
        WZ(2, 3) = 1 'row 3 col 3


        WX(3, 1) = -1 'row 1 col 1
        WX(3, 2) = -1 'row 1 col 2
        WX(3, 3) = 0 'row 1 col 3
        WY(3, 1) = 1 'row 2 col 1
        WY(3, 2) = 0 'row 2 col 2
        WY(3, 3) = 0 'row 2 col 3
        WZ(3, 1) = 0 'row 3 col 1
        WZ(3, 2) = 0 'row 3 col 2
        WZ(3, 3) = 1 'row 3 col 3

        WX(4, 1) = 0 'row 1 col 1
        WX(4, 2) = -1 'row 1 col 2
        WX(4, 3) = 0 'row 1 col 3
        WY(4, 1) = -1 'row 2 col 1
        WY(4, 2) = 0 'row 2 col 2
        WY(4, 3) = 0 'row 2 col 3
        WZ(4, 1) = 0 'row 3 col 1
        WZ(4, 2) = 0 'row 3 col 2
        WZ(4, 3) = -1 'row 3 col 3

        WX(5, 1) = -1 'row 1 col 1
        WX(5, 2) = 0 'row 1 col 2
        WX(5, 3) = 0 'row 1 col 3
        WY(5, 1) = 1 'row 2 col 1
        WY(5, 2) = 1 'row 2 col 2
        WY(5, 3) = 0 'row 2 col 3
        WZ(5, 1) = 0 'row 3 col 1
        WZ(5, 2) = 0 'row 3 col 2
        WZ(5, 3) = -1 'row 3 col 3

        WX(6, 1) = 1 'row 1 col 1
        WX(6, 2) = 1 'row 1 col 2
        WX(6, 3) = 0 'row 1 col 3
        WY(6, 1) = 0 'row 2 col 1
        WY(6, 2) = -1 'row 2 col 2
        WY(6, 3) = 0 'row 2 col 3
        WZ(6, 1) = 0 'row 3 col 1
        WZ(6, 2) = 0 'row 3 col 2
        WZ(6, 3) = -1 'row 3 col 3

        WX(7, 1) = -1 'row 1 col 1
        WX(7, 2) = 0 'row 1 col 2
        WX(7, 3) = 0 'row 1 col 3
        WY(7, 1) = 0 'row 2 col 1
        WY(7, 2) = -1 'row 2 col 2
        WY(7, 3) = 0 'row 2 col 3
        WZ(7, 1) = 0 'row 3 col 1
        WZ(7, 2) = 0 'row 3 col 2
        WZ(7, 3) = -1 'row 3 col 3

        WX(8, 1) = 0 'row 1 col 1
        WX(8, 2) = -1 'row 1 col 2
        WX(8, 3) = 0 'row 1 col 3
        WY(8, 1) = 1 'row 2 col 1
        WY(8, 2) = 1 'row 2 col 2
        WY(8, 3) = 0 'row 2 col 3
        WZ(8, 1) = 0 'row 3 col 1
        WZ(8, 2) = 0 'row 3 col 2
        WZ(8, 3) = -1 'row 3 col 3

        WX(9, 1) = 1 'row 1 col 1
        WX(9, 2) = 1 'row 1 col 2
        WX(9, 3) = 0 'row 1 col 3
        WY(9, 1) = -1 'row 2 col 1
        WY(9, 2) = 0 'row 2 col 2
        WY(9, 3) = 0 'row 2 col 3
        WZ(9, 1) = 0 'row 3 col 1
        WZ(9, 2) = 0 'row 3 col 2
        WZ(9, 3) = -1 'row 3 col 3

        ' Negative of slot 4: (1, 0, 0) goes to (0, 1, 0) with z kept, so this is a mirror.
        WX(10, 1) = 0 'row 1 col 1
        WX(10, 2) = 1 'row 1 col 2
        WX(10, 3) = 0 'row 1 col 3
        WY(10, 1) = 1 'row 2 col 1
        WY(10, 2) = 0 'row 2 col 2
        WY(10, 3) = 0 'row 2 col 3
        WZ(10, 1) = 0 'row 3 col 1
        WZ(10, 2) = 0 'row 3 col 2
        WZ(10, 3) = 1 'row 3 col 3

        WX(11, 1) = 1 'row 1 col 1
        WX(11, 2) = 0 'row 1 col 2
        WX(11, 3) = 0 'row 1 col 3
        WY(11, 1) = -1 'row 2 col 1
        WY(11, 2) = -1 'row 2 col 2
        WY(11, 3) = 0 'row 2 col 3
        WZ(11, 1) = 0 'row 3 col 1
        WZ(11, 2) = 0 'row 3 col 2
        WZ(11, 3) = 1 'row 3 col 3

        WX(12, 1) = -1 'row 1 col 1
        WX(12, 2) = -1 'row 1 col 2
        WX(12, 3) = 0 'row 1 col 3
        WY(12, 1) = 0 'row 2 col 1
        WY(12, 2) = 1 'row 2 col 2
        WY(12, 3) = 0 'row 2 col 3
        WZ(12, 1) = 0 'row 3 col 1
        WZ(12, 2) = 0 'row 3 col 2
        WZ(12, 3) = 1 'row 3 col 3

    End Sub

    'SYMMETRY_OP_21
    Public Sub SYMMETRY_OP_21()
        ' A sixfold rotation about z and its powers, all with determinant +1. Slot 2 maps (1, 0,
        ' 0) to (0, 1, 0), then (-1, 1, 0), then (-1, 0, 0), so three steps give slot 4.
        WX(2, 1) = 0 'row 1 col 1
        WX(2, 2) = -1 'row 1 col 2
        WX(2, 3) = 0 'row 1 col 3
        WY(2, 1) = 1 'row 2 col 1
        WY(2, 2) = 1 'row 2 col 2
        WY(2, 3) = 0 'row 2 col 3
        WZ(2, 1) = 0 'row 3 col 1
        WZ(2, 2) = 0 'row 3 col 2
        WZ(2, 3) = 1 'row 3 col 3


        ' Inverse of slot 2 (its fifth power): (1, 0, 0) goes to (1, -1, 0).
        WX(3, 1) = 1 'row 1 col 1
        WX(3, 2) = 1 'row 1 col 2
        WX(3, 3) = 0 'row 1 col 3
        WY(3, 1) = -1 'row 2 col 1
        WY(3, 2) = 0 'row 2 col 2
        WY(3, 3) = 0 'row 2 col 3
        WZ(3, 1) = 0 'row 3 col 1
        WZ(3, 2) = 0 'row 3 col 2
        WZ(3, 3) = 1 'row 3 col 3

        WX(4, 1) = -1 'row 1 col 1
        WX(4, 2) = 0 'row 1 col 2
        WX(4, 3) = 0 'row 1 col 3
        WY(4, 1) = 0 'row 2 col 1
        WY(4, 2) = -1 'row 2 col 2
        WY(4, 3) = 0 'row 2 col 3
        WZ(4, 1) = 0 'row 3 col 1
        WZ(4, 2) = 0 'row 3 col 2
        WZ(4, 3) = 1 'row 3 col 3


        ' Slots 5 and 6 are the threefold pair, equal to the fourth and second powers of slot 2.
        WX(5, 1) = 0 'row 1 col 1
        WX(5, 2) = 1 'row 1 col 2
        WX(5, 3) = 0 'row 1 col 3
        WY(5, 1) = -1 'row 2 col 1
        WY(5, 2) = -1 'row 2 col 2
        WY(5, 3) = 0 'row 2 col 3
        WZ(5, 1) = 0 'row 3 col 1
        WZ(5, 2) = 0 'row 3 col 2
        WZ(5, 3) = 1 'row 3 col 3

        WX(6, 1) = -1 'row 1 col 1
        WX(6, 2) = -1 'row 1 col 2
        WX(6, 3) = 0 'row 1 col 3
        WY(6, 1) = 1 'row 2 col 1
        WY(6, 2) = 0 'row 2 col 2
        WY(6, 3) = 0 'row 2 col 3
        WZ(6, 1) = 0 'row 3 col 1
        WZ(6, 2) = 0 'row 3 col 2
        WZ(6, 3) = 1 'row 3 col 3

    End Sub


    'SYMMETRY_OP_22
    Public Sub SYMMETRY_OP_22()
        ' The threefold pair, the mirror normal to z, and their products. Slots 5 and 6 equal
        ' slots 2 and 3 with the z entry negated, so their determinant is -1.
        WX(2, 1) = 0 'row 1 col 1
        WX(2, 2) = 1 'row 1 col 2
        WX(2, 3) = 0 'row 1 col 3
        WY(2, 1) = -1 'row 2 col 1
        WY(2, 2) = -1 'row 2 col 2
        WY(2, 3) = 0 'row 2 col 3
        WZ(2, 1) = 0 'row 3 col 1
        WZ(2, 2) = 0 'row 3 col 2
        WZ(2, 3) = 1 'row 3 col 3


        WX(3, 1) = -1 'row 1 col 1
        WX(3, 2) = -1 'row 1 col 2
        WX(3, 3) = 0 'row 1 col 3
        WY(3, 1) = 1 'row 2 col 1
        WY(3, 2) = 0 'row 2 col 2
        WY(3, 3) = 0 'row 2 col 3
        WZ(3, 1) = 0 'row 3 col 1
        WZ(3, 2) = 0 'row 3 col 2
        WZ(3, 3) = 1 'row 3 col 3

        ' Mirror normal to z. Combining it with slot 2 gives slot 5, and with slot 3 gives slot 6.
        WX(4, 1) = 1 'row 1 col 1
        WX(4, 2) = 0 'row 1 col 2
        WX(4, 3) = 0 'row 1 col 3
        WY(4, 1) = 0 'row 2 col 1
        WY(4, 2) = 1 'row 2 col 2
        WY(4, 3) = 0 'row 2 col 3
        WZ(4, 1) = 0 'row 3 col 1
        WZ(4, 2) = 0 'row 3 col 2
        WZ(4, 3) = -1 'row 3 col 3


        WX(5, 1) = 0 'row 1 col 1
        WX(5, 2) = 1 'row 1 col 2
        WX(5, 3) = 0 'row 1 col 3
        WY(5, 1) = -1 'row 2 col 1
        WY(5, 2) = -1 'row 2 col 2
        WY(5, 3) = 0 'row 2 col 3
        WZ(5, 1) = 0 'row 3 col 1
        WZ(5, 2) = 0 'row 3 col 2
        WZ(5, 3) = -1 'row 3 col 3

        WX(6, 1) = -1 'row 1 col 1
        WX(6, 2) = -1 'row 1 col 2
        WX(6, 3) = 0 'row 1 col 3
        WY(6, 1) = 1 'row 2 col 1
        WY(6, 2) = 0 'row 2 col 2
        WY(6, 3) = 0 'row 2 col 3
        WZ(6, 1) = 0 'row 3 col 1
        WZ(6, 2) = 0 'row 3 col 2
        WZ(6, 3) = -1 'row 3 col 3

    End Sub

End Class
