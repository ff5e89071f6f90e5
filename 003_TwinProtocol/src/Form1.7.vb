' Reads an ASCII STL-style text file into the form's shared arrays. Each "facet normal" line adds
' a row to VH. Each "vertex" line starts a run of three lines that fill XC and link three edges
' through L1, L2 and NOL. The print menu item raises INSATU only while display runs.
Option Strict Off
Option Explicit On


Imports System.IO
Imports System.Drawing.Drawing2D

Imports System.Runtime.InteropServices.Marshal

Partial Public Class Form1
    Inherits System.Windows.Forms.Form
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox



    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        ' INSATU is 1 only for the length of this display call and goes back to 0 afterwards.
        INSATU = 1
        display()
        INSATU = 0
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        Close()
    End Sub


    Sub SUB_LOAD_DATA_ASCII()
        Dim sread As StreamReader
        Dim n As Object
        Dim LL As Object

        Dim NDAT As Object

        Dim NST As Object
        Dim p3, p4, p5 As Object
        Dim S3 As String

        Dim NHEAD As Object


        NC = 0
        NDAT = 1
        NP = 0
        flg_vectol = 0
        ' The file is decoded with code page 932.
        sread = New System.IO.StreamReader(FDN, System.Text.Encoding.GetEncoding(932))
        Try
        NST = 10000

        n = 1
        NHEAD = 0


        Do While sread.Peek > -1
            LL = sread.ReadLine


            'SEARCH THE FACET NORMAL...SEARCH FACET NOTATION 

            If InStr(LL, "facet normal") > 0 Then

                ' n stays 1, so this skip test never fires and every facet is read.
                If NHEAD Mod n <> 0 And n <> 1 Then GoTo 350
                NHEAD = NHEAD + 1

                NP = NP + 1

                TextBox1.Text = NP.ToString("#,##0")

                ' Every 20 facets, pending UI messages are pumped so the count in TextBox1
                ' repaints.
                If NHEAD Mod 20 = 0 Then Application.DoEvents()
                ' Once NP goes past NST (10000), it is clamped back to 10000 and reading stops.
                If NP > NST Then NP = NST : Exit Do

                p3 = InStr(LL, "facet normal")
                ' Twelve characters are skipped past "facet normal", then the text is split on
                ' spaces, so "facet normal 0 0 1" gives 0, 0 and 1.
                S3 = Trim(Mid(LL, p3 + 12))
                p4 = InStr(S3, " ")
                p5 = Trim(Strings.Left(S3, p4 - 1))
                VH(NP, 1) = p5
                S3 = Trim(Mid(S3, p4 + 1))

                p4 = InStr(S3, " ")
                p5 = Trim(Strings.Left(S3, p4 - 1))
                VH(NP, 2) = p5
                p5 = Trim(Mid(S3, p4 + 1))

                VH(NP, 3) = p5

            End If


            ' Only the first vertex line is matched here; the next two ReadLine calls assume the
            ' other two vertices follow at once.
            If (InStr(LL, "vertex") > 0) Then
                NC = NC + 1


                p3 = InStr(LL, "vertex")
                S3 = Trim(Mid(LL, p3 + 6))
                p4 = InStr(S3, " ")
                p5 = Trim(Strings.Left(S3, p4 - 1))
                XC(NC, 1) = p5
                S3 = Trim(Mid(S3, p4 + 1))

                p4 = InStr(S3, " ")
                p5 = Trim(Strings.Left(S3, p4 - 1))
                XC(NC, 2) = p5
                p5 = Trim(Mid(S3, p4 + 1))

                XC(NC, 3) = p5
                'nol

                L1(NDAT) = NC
                ' With NDAT=1 and vertices 1, 2 and 3, this gives edges 1:(1,2), 2:(2,3) and
                ' 3:(3,1), which close the triangle.
                L2(NDAT + 2) = NC

                NC = NC + 1
                LL = sread.ReadLine()

                p3 = InStr(LL, "vertex")
                S3 = Trim(Mid(LL, p3 + 6))
                p4 = InStr(S3, " ")
                p5 = Trim(Strings.Left(S3, p4 - 1))
                XC(NC, 1) = p5
                S3 = Trim(Mid(S3, p4 + 1))


                p4 = InStr(S3, " ")
                p5 = Trim(Strings.Left(S3, p4 - 1))
                XC(NC, 2) = p5
                p5 = Trim(Mid(S3, p4 + 1))

                XC(NC, 3) = p5
                'nol
                L2(NDAT) = NC
                L1(NDAT + 1) = NC

                NC = NC + 1

                LL = sread.ReadLine()

                p3 = InStr(LL, "vertex")
                S3 = Trim(Mid(LL, p3 + 6))
                p4 = InStr(S3, " ")
                p5 = Trim(Strings.Left(S3, p4 - 1))
                XC(NC, 1) = p5
                S3 = Trim(Mid(S3, p4 + 1))

                p4 = InStr(S3, " ")
                p5 = Trim(Strings.Left(S3, p4 - 1))
                XC(NC, 2) = p5
                p5 = Trim(Mid(S3, p4 + 1))
                XC(NC, 3) = p5
                'nol
                L2(NDAT + 1) = NC
                L1(NDAT + 2) = NC

                NOL(NP, 1) = NDAT
                NOL(NP, 2) = NDAT + 1
                NOL(NP, 3) = NDAT + 2

                ' NDAT starts at 1, so after the loop NL is three times the facet count.
                NDAT = NDAT + 3 'counter l1 l2 l3 nc=3*np

            End If
            'TEST FLG
350:
        Loop

        NL = NDAT - 1

        NP_NOW = NP

        Finally
            ' The reader is closed even if parsing throws.
            sread.Close()
        End Try

        ' The flag is set only when all three components of the first normal are non-zero, so a
        ' normal of 0 0 1 leaves it at 0.
        If VH(1, 1) <> 0 And VH(1, 2) <> 0 And VH(1, 3) <> 0 Then flg_vectol = 1

    End Sub

End Class
