' Exports the current mesh as an ASCII STL text file. Each face 1 to NP names three edges through
' NOL, each edge names its two endpoint indices through L1 and L2, and SXC holds the coordinates
' of those points. The handler finds the highest point index used, negates X and Z of those
' points, builds a base point in H1 and a normal in H2 for each face, scales the normals by the
' largest coordinate, and writes one facet per face. SXC is shared form state, so the Finally
' block returns its signs to how they were before the export.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes faces 1 to NP as an ASCII STL file to FDN. X and Z of the points are negated first
    ''' and negated back at the end, also when the write fails.
    ''' </summary>
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click

        'ï\ñ Ç™ãÅÇﬂÇÁÇÍÇƒÇ¢ÇÈèÍçáÇ∆ÇÕÅAå≥ÇÃÉåÉìÉYÉfÅ[É^Ç≈î≠ê∂Ç≥ÇπÇÈ
        Dim maxPt, face, edge, lineNo, p1, p2, p3, p4, x4, y4, z4, zp, distMinus, maxX, maxY, maxZ, maxAll, scale, unit As Object
        Dim x1, x2, x3, y1, y2, y3, z1, z2, z3 As Double

        ' With no file name set, the handler returns before any point is negated, so nothing needs
        ' restoring.
        If FDN = "" Then Exit Sub

        '   stlâêÕÉÇÉWÉÖÅ[Éãò_óùèÉ
        maxPt = -1
        ' maxPt becomes the highest point index that any face's edges use, and it bounds both the
        ' negation and its undo. If NP is 0, maxPt stays -1 and both loops are skipped.
        For face = 1 To NP
            '   3Ç¬ÇÃì_ÇÃég
            For edge = 1 To 3
                lineNo = NOL(face, edge)
                p1 = L1(lineNo)
                p2 = L2(lineNo)
                If p1 > maxPt Then
                    maxPt = p1
                End If
                If p2 > maxPt Then
                    maxPt = p2
                End If
            Next
        Next

        ' Negating X and Z together is a 180-degree turn about the Y axis, so the handedness of
        ' the geometry stays the same.
        For face = 1 To maxPt
            SXC(face, 1) = -SXC(face, 1)
            SXC(face, 3) = -SXC(face, 3)
        Next


        '   stlâêÕÉÇÉWÉÖÅ[Éãì‡ïîåvéZ

        '********************************************************
        '   ñ@ê¸ÇÃéZèo
        '********************************************************
        For face = 1 To NP
            ' Edge 1 gives two corners, and edges 2 and 3 are searched for one that shares an
            ' endpoint index with it. H1 is that shared corner, and H2 is the cross product of the
            ' two edge vectors that leave it. If no edge shares an index, H1 and H2 for this face
            ' keep whatever they held before.
            lineNo = NOL(face, 1)      '2003.09.20ïœçXÅ@-> NOL(f, 1)
            p1 = L1(lineNo)
            p2 = L2(lineNo)
            x1 = SXC(p1, 1)
            y1 = SXC(p1, 2)
            z1 = SXC(p1, 3)
            x2 = SXC(p2, 1)
            y2 = SXC(p2, 2)
            z2 = SXC(p2, 3)
            For edge = 2 To 3
                lineNo = NOL(face, edge)      '2003.09.20ïœçXÅ@-> NOL(f, g)
                p3 = L1(lineNo)
                p4 = L2(lineNo)
                x3 = SXC(p3, 1)
                y3 = SXC(p3, 2)
                z3 = SXC(p3, 3)
                x4 = SXC(p4, 1)
                y4 = SXC(p4, 2)
                z4 = SXC(p4, 3)

                ' Each of the four branches sets up both vectors to start at the shared corner, so
                ' every case gives the same kind of product. For example, when p1 = p4, the
                ' vectors are p2-p1 and p3-p1.
                If p1 = p3 Then
                    H1(face, 1) = x1
                    H1(face, 2) = y1
                    H1(face, 3) = z1
                    H2(face, 1) = (y2 - y1) * (z4 - z3) - (z2 - z1) * (y4 - y3)
                    H2(face, 2) = (z2 - z1) * (x4 - x3) - (x2 - x1) * (z4 - z3)
                    H2(face, 3) = (x2 - x1) * (y4 - y3) - (y2 - y1) * (x4 - x3)
                    Exit For
                ElseIf p2 = p3 Then
                    H1(face, 1) = x2
                    H1(face, 2) = y2
                    H1(face, 3) = z2
                    H2(face, 1) = (y1 - y2) * (z4 - z3) - (z1 - z2) * (y4 - y3)
                    H2(face, 2) = (z1 - z2) * (x4 - x3) - (x1 - x2) * (z4 - z3)
                    H2(face, 3) = (x1 - x2) * (y4 - y3) - (y1 - y2) * (x4 - x3)
                    Exit For
                ElseIf p1 = p4 Then
                    H1(face, 1) = x1
                    H1(face, 2) = y1
                    H1(face, 3) = z1
                    H2(face, 1) = (y2 - y1) * (z3 - z4) - (z2 - z1) * (y3 - y4)
                    H2(face, 2) = (z2 - z1) * (x3 - x4) - (x2 - x1) * (z3 - z4)
                    H2(face, 3) = (x2 - x1) * (y3 - y4) - (y2 - y1) * (x3 - x4)
                    Exit For
                ElseIf p2 = p4 Then
                    H1(face, 1) = x2
                    H1(face, 2) = y2
                    H1(face, 3) = z2
                    H2(face, 1) = (y1 - y2) * (z3 - z4) - (z1 - z2) * (y3 - y4)
                    H2(face, 2) = (z1 - z2) * (x3 - x4) - (x1 - x2) * (z3 - z4)
                    H2(face, 3) = (x1 - x2) * (y3 - y4) - (y1 - y2) * (x3 - x4)
                    Exit For
                End If
            Next

            '********************************************************
            '  P.R.K.ï\é¶èàóù
            '  Normalize the array H2
            '********************************************************
            zp = Math.Sqrt(H2(face, 1) ^ 2 + H2(face, 2) ^ 2 + H2(face, 3) ^ 2) / 100
            ' zp is the vector's length divided by 100, with a floor of 1. Longer normals are cut
            ' to length 100 and shorter ones stay as they are. For example, (0,0,300) gives zp = 3
            ' and becomes (0,0,100), while (0,0,50) gives zp = 1 and is unchanged.
            If zp < 1 Then
                zp = 1
            End If
            H2(face, 1) = H2(face, 1) / zp
            H2(face, 2) = H2(face, 2) / zp
            H2(face, 3) = H2(face, 3) / zp
            ' The two squared distances differ by 4 times the dot product of H1 and H2. The flip
            ' below therefore happens only when the normal points back toward the origin relative
            ' to the corner. For example, H1 = (10,0,0) and H2 = (-100,0,0) give 8100 < 12100, so
            ' H2 becomes (100,0,0).
            distMinus = (H1(face, 1) - H2(face, 1)) ^ 2 + (H1(face, 2) - H2(face, 2)) ^ 2 + (H1(face, 3) - H2(face, 3)) ^ 2
            If ((H1(face, 1) + H2(face, 1)) ^ 2 + (H1(face, 2) + H2(face, 2)) ^ 2 + (H1(face, 3) + H2(face, 3)) ^ 2) < distMinus Then
                H2(face, 3) = -H2(face, 3)
                H2(face, 2) = -H2(face, 2)
                H2(face, 1) = -H2(face, 1)
            End If
        Next

        '********************************************************
        '  STL filing
        '********************************************************

        maxX = -1
        maxY = -1
        maxZ = -1
        ' This takes the largest X, Y and Z over every point that is used, each starting from -1.
        For face = 1 To NP
            For edge = 1 To 3
                lineNo = NOL(face, edge)
                p1 = L1(lineNo)
                p2 = L2(lineNo)
                x1 = SXC(p1, 1)
                y1 = SXC(p1, 2)
                z1 = SXC(p1, 3)
                x2 = SXC(p2, 1)
                y2 = SXC(p2, 2)
                z2 = SXC(p2, 3)
                If x1 > maxX Then
                    maxX = x1
                End If
                If x2 > maxX Then maxX = x2
                If y1 > maxY Then
                    maxY = y1
                End If
                If y2 > maxY Then maxY = y2
                If z1 > maxZ Then
                    maxZ = z1
                End If
                If z2 > maxZ Then maxZ = z2
            Next
        Next
        If maxX > maxY Then
            maxAll = maxX
        Else
            maxAll = maxY
        End If
        If maxZ > maxAll Then maxAll = maxZ
        ' scale is only used for the written normals. For example, if the largest coordinate is
        ' 40, scale is 0.5, and a length-100 normal is written with length 50.
        scale = 20 / maxAll

        ' Everything from opening the file onward is wrapped, so the Finally undoes the negation
        ' even when writing throws.
        Try
        Dim sw As New System.IO.StreamWriter _
            (FDN, False, System.Text.Encoding.GetEncoding(932))
        Dim FDNX As Object = InStrRev(FDN, "\")

        sw.Write("solid stl data" & vbCrLf)
        For face = 1 To NP
            ' DoEvents keeps the form responsive, and TextBox27 shows which face is being written.
            System.Windows.Forms.Application.DoEvents()
            TextBox27.Text = face
            lineNo = NOL(face, 1)
            p1 = L1(lineNo)
            p2 = L2(lineNo)
            x1 = SXC(p1, 1)
            y1 = SXC(p1, 2)
            z1 = SXC(p1, 3)
            x2 = SXC(p2, 1)
            y2 = SXC(p2, 2)
            z2 = SXC(p2, 3)
            lineNo = NOL(face, 2)
            p1 = L1(lineNo)
            p2 = L2(lineNo)
            x3 = 0
            y3 = 0
            z3 = 0
            ' The third corner is found by distance (squared distance under 0.001), not by index.
            ' Whichever endpoint of edge 2 matches a corner of edge 1, the other endpoint is
            ' taken. p1 and p2 are reused here for edge 2's endpoints.
            If (x1 - SXC(p1, 1)) ^ 2 + (y1 - SXC(p1, 2)) ^ 2 + (z1 - SXC(p1, 3)) ^ 2 < 0.001 Or (x2 - SXC(p1, 1)) ^ 2 + (y2 - SXC(p1, 2)) ^ 2 + (z2 - SXC(p1, 3)) ^ 2 < 0.001 Then
                x3 = SXC(p2, 1)
                y3 = SXC(p2, 2)
                z3 = SXC(p2, 3)
            ElseIf (x1 - SXC(p2, 1)) ^ 2 + (y1 - SXC(p2, 2)) ^ 2 + (z1 - SXC(p2, 3)) ^ 2 < 0.001 Or (x2 - SXC(p2, 1)) ^ 2 + (y2 - SXC(p2, 2)) ^ 2 + (z2 - SXC(p2, 3)) ^ 2 < 0.001 Then
                x3 = SXC(p1, 1)
                y3 = SXC(p1, 2)
                z3 = SXC(p1, 3)
            Else
                ' When edge 2 touches neither corner of edge 1, no facet is written for this face.
                GoTo N1
            End If
            ' Coordinates are divided by 8 and rounded only under RadioButton9, 10 or 12. If none
            ' of these is checked, the raw values are written. For example, x1 = 12.3456 under
            ' RadioButton10 gives 1.5432, written as "1.54".
            unit = 8
            If RadioButton9.Checked = True Then
                x1 = Format(x1 / unit, "0.00000")
                y1 = Format(y1 / unit, "0.00000")
                z1 = Format(z1 / unit, "0.00000")
                x2 = Format(x2 / unit, "0.00000")
                y2 = Format(y2 / unit, "0.00000")
                z2 = Format(z2 / unit, "0.00000")
                x3 = Format(x3 / unit, "0.00000")
                y3 = Format(y3 / unit, "0.00000")
                z3 = Format(z3 / unit, "0.00000")
            End If
            If RadioButton10.Checked = True Then
                x1 = Format(x1 / unit, "0.00")
                y1 = Format(y1 / unit, "0.00")
                z1 = Format(z1 / unit, "0.00")
                x2 = Format(x2 / unit, "0.00")
                y2 = Format(y2 / unit, "0.00")
                z2 = Format(z2 / unit, "0.00")
                x3 = Format(x3 / unit, "0.00")
                y3 = Format(y3 / unit, "0.00")
                z3 = Format(z3 / unit, "0.00")
            End If
            If RadioButton12.Checked = True Then
                x1 = Format(x1 / unit, "0.0")
                y1 = Format(y1 / unit, "0.0")
                z1 = Format(z1 / unit, "0.0")
                x2 = Format(x2 / unit, "0.0")
                y2 = Format(y2 / unit, "0.0")
                z2 = Format(z2 / unit, "0.0")
                x3 = Format(x3 / unit, "0.0")
                y3 = Format(y3 / unit, "0.0")
                z3 = Format(z3 / unit, "0.0")
            End If
            ' The normal is written scaled but not reduced to unit length. The vertices are
            ' written in edge order, not reordered to match the normal.
            sw.Write("    facet normal  " & CSng(H2(face, 1) * scale) & "  " & CSng(H2(face, 2) * scale) & "  " & CSng(H2(face, 3) * scale) & vbCrLf)
            sw.Write("        outer loop" & vbCrLf)
            sw.Write("            vertex  " & x1 & "  " & y1 & "  " & z1 & vbCrLf)
            sw.Write("            vertex  " & x2 & "  " & y2 & "  " & z2 & vbCrLf)
            sw.Write("            vertex  " & x3 & "  " & y3 & "  " & z3 & vbCrLf)
            sw.Write("        endloop" & vbCrLf)
            sw.Write("    endfacet" & vbCrLf)
N1:
        Next
        sw.Write("endsolid" & vbCrLf)
        sw.Close()
        Finally

        ' This uses the same 1 to maxPt range as the first negation, so each point that was
        ' flipped is flipped back exactly once.
        For face = 1 To maxPt
            SXC(face, 1) = -SXC(face, 1)
            SXC(face, 3) = -SXC(face, 3)
        Next
        End Try

    End Sub

End Class
