' Shows the crystal data either as a picture or as a text report in ListBox1, which is laid over
' the picture area and reaches down to Label4. DATA toggles between the two views. It rebuilds the
' plane listing only when switching to the list, and it calls display() when switching back to the
' picture. Tyoten always shows the list and fills it with the corner coordinates. Both routines
' read the same shared values (TITLE, NP, AD, D0, GR, IHP, XC and others) and write the same
' header, so they must run after those values are filled in.
Partial Public Class Graphic
    Inherits System.Windows.Forms.Form

    Public Sub DATA()


        ListBox1.BackColor = Color.LightCyan
        ' If the picture is showing, the code hides it and falls through to build the listing.
        ' Otherwise it restores the picture and exits without touching the list items.
        If PictureBox1.Visible = True Then
            PictureBox1.Visible = False
            ListBox1.Visible = True
        Else
            PictureBox1.Visible = True
            ListBox1.Visible = False
            ' Lets pending window messages run so the visibility change is processed before
            ' display() draws.
            Application.DoEvents()
            display()
            Exit Sub
        End If

        ListBox1.Items.Clear()


        ListBox1.Top = PictureBox1.Top
        ListBox1.Left = PictureBox1.Left - 4
        ListBox1.Height = Label4.Top - PictureBox1.Top
        ListBox1.Width = Me.Width - 10
        ListBox1.Visible = True
        Button1.Visible = False

        ListBox1.Items.Add(TITLE)
        ListBox1.Items.Add("CLASS = " & CCLASS)
        ListBox1.Items.Add("NO. OF PLANES = " & NP)
        ListBox1.Items.Add("有効面数 = " & NP_SUM)
        ListBox1.Items.Add("NO. OF CORNERS =" & NC)
        ListBox1.Items.Add("NO. OF EDGES =" & NL)
        ListBox1.Items.Add("    a        b        c           α        β        γ")
        Dim A1, B1, C1, d1, e1, f1

        ' Padding and then taking the right 7 characters right-aligns each cell value. For
        ' example, 5.4 becomes "5.400", which becomes "  5.400". A longer result such as
        ' "12345.678" loses its leftmost characters and becomes "345.678".
        A1 = Strings.Right("      " & Format(AD(1), "##0.000"), 7)
        B1 = Strings.Right("      " & Format(AD(2), "##0.000"), 7)
        C1 = Strings.Right("      " & Format(AD(3), "##0.000"), 7)
        d1 = Strings.Right("      " & Format(AD(4), "##0.000"), 7)
        e1 = Strings.Right("      " & Format(AD(5), "##0.000"), 7)
        f1 = Strings.Right("      " & Format(AD(6), "##0.000"), 7)

        Dim L2 = A1 + "  " + B1 + "  " + C1 + "      " + d1 + "   " + e1 + "   " + f1
        ListBox1.Items.Add(L2)
        ListBox1.Items.Add("                h        k        l       D0        Gr         Name")

        Dim N
        Dim L1 As String
        Dim D0Text, GrText, J1

        For N = 1 To NP
            L1 = Strings.Right("   " & N, 3)

            D0Text = Format(D0(N), "###0.0000")
            ' Blanks leading zeros from the left and stops at the first character that is not such
            ' a zero. A zero directly before the decimal point is kept, so 0.25 stays "0.2500".
            For J1 = 1 To Len(D0Text)
                If Mid(D0Text, J1, 1) = "0" And Mid(D0Text, J1 + 1, 1) <> "." Then
                    Mid(D0Text, J1, 1) = " "
                Else
                    Exit For
                End If
            Next
            GrText = Format(GR(N), "###0.0000")
            For J1 = 1 To Len(GrText)
                If Mid(GrText, J1, 1) = "0" And Mid(GrText, J1 + 1, 1) <> "." Then
                    Mid(GrText, J1, 1) = " "
                Else
                    Exit For
                End If
            Next
            L2 = D0Text + "    " + GrText + "        " + NP_NAME(N)

            Dim L3

            ' Each of the three IHP indices is right-aligned in a 6-character field, followed by
            ' the D0, Gr and name columns.
            L3 = "PLANE" + L1 + "   " + Strings.Right("     " & CStr(IHP(N, 1)), 6) + "   " + Strings.Right("     " & CStr(IHP(N, 2)), 6) + "   " _
            + Strings.Right("     " & CStr(IHP(N, 3)), 6) + "    " + L2

            ListBox1.Items.Add(L3)
        Next
        ListBox1.Items.Add(" ")
    End Sub

    ''' <summary>
    ''' Lists each corner's x, y and z under the same header used by DATA, skipping corners at the
    ''' origin and repeated positions.
    ''' </summary>
    Public Sub Tyoten()


        ListBox1.Items.Clear()

        ListBox1.Top = PictureBox1.Top
        ListBox1.Left = PictureBox1.Left - 4
        ListBox1.Height = Label4.Top - PictureBox1.Top
        ListBox1.Width = Me.Width - 10
        ListBox1.Visible = True
        Button1.Visible = False


        ListBox1.Items.Add(TITLE)
        ListBox1.Items.Add("CLASS = " & CCLASS)
        ListBox1.Items.Add("NO. OF PLANES = " & NP)
        ListBox1.Items.Add("有効面数 = " & NP_SUM)
        ListBox1.Items.Add("NO. OF CORNERS =" & NC)
        ListBox1.Items.Add("NO. OF EDGES =" & NL)
        ListBox1.Items.Add("    a        b        c           α        β        γ")
        Dim A1

        A1 = Strings.Right("      " & Format(AD(1), "##0.000"), 7)
        Dim B1, C1, d1, e1, f1

        B1 = Strings.Right("      " & Format(AD(2), "##0.000"), 7)
        C1 = Strings.Right("      " & Format(AD(3), "##0.000"), 7)
        d1 = Strings.Right("      " & Format(AD(4), "##0.000"), 7)
        e1 = Strings.Right("      " & Format(AD(5), "##0.000"), 7)
        f1 = Strings.Right("      " & Format(AD(6), "##0.000"), 7)

        Dim L2 = A1 + "  " + B1 + "  " + C1 + "      " + d1 + "   " + e1 + "   " + f1
        ListBox1.Items.Add(L2)

        ListBox1.Items.Add(" 頂点＃           x            y            z")
        ListBox1.Items.Add(" ")

        Dim N5
        Dim L1 As String
        Dim N21, N211


        For N5 = 1 To NC
            L1 = Strings.Right("   " & N5, 3)
            ' Each coordinate is written with CStr and right-aligned in 10 characters, so longer
            ' text is cut from the left.
            L2 = "  " + L1 + "   " + Strings.Right("         " & CStr(XC(N5, 1)), 10) + _
            "   " + Strings.Right("         " & CStr(XC(N5, 2)), 10) + "   " + _
            Strings.Right("         " & CStr(XC(N5, 3)), 10) + "    "
            ' A corner whose three coordinates are all zero is never listed.
            If XC(N5, 1) <> 0 Or XC(N5, 2) <> 0 Or XC(N5, 3) <> 0 Then
                N21 = 0
                ' Counts matches up to and including the corner itself and stops at two, since only
                ' uniqueness matters.
                For N211 = 1 To N5
                    If XC(N5, 1) = XC(N211, 1) And XC(N5, 2) = XC(N211, 2) And XC(N5, 3) = XC(N211, 3) Then N21 = N21 + 1
                    If N21 >= 2 Then Exit For
                Next
                ' A corner is listed only if no earlier index has exactly the same coordinates;
                ' a repeated corner is listed once, under its first index.
                If N21 = 1 Then
                    ListBox1.Items.Add(L2)
                End If
            End If
        Next
        ' Ends the listing with a blank line, as DATA does.
        ListBox1.Items.Add(" ")
    End Sub

End Class
