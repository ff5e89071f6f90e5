' Mouse handling for the Form1 picture box. A press records an anchor point, and a right-button
' press also calls Form1.NodeSearch. A plain drag turns pointer motion into the angles AXI(3) and
' AXI(4) and redraws through Form1.display. A Shift-drag instead draws a violet rectangle onto
' pic0. On release, Shift passes the point to Form1.NodeSelect. The handlers share only Module1
' globals: MouseDown_X/Y, the LOAD_BUSY and ON_DRAW gates, and the Move_end and MOUSE_UP flags.
Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button16 As System.Windows.Forms.Button


    Public Class TransparentPictureBox

        Inherits PictureBox

        ''' <summary>
        ''' Previous Shift-drag bitmap, kept so it can be disposed once a newer one becomes pic0's
        ''' image.
        ''' </summary>
        Private lastBoxBmp As Bitmap

        Public Sub New()
            ' Without this style, giving the control a transparent BackColor is rejected by
            ' Windows Forms.
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub

#Disable Warning BC42105
        Private Sub TransparentPictureBox_MouseDown( _
                                    sender As Object, _
                                    e As System.Windows.Forms.MouseEventArgs) _
                                    Handles Me.MouseDown
            If (LOAD_BUSY = 1) Then
                BeepB()
                Return
            End If

            ' The anchor is reset only when no drawing is in progress, so a press during a redraw
            ' keeps the old anchor.
            If (ON_DRAW <> 1) Then
                MouseDown_X = e.X
                MouseDown_Y = e.Y
                DELTA_X = 0
                DELTA_Y = 0
                If e.Button = MouseButtons.Right Then
                    Form1.NodeSearch(e.X, e.Y)
                End If
                ' Cleared on press; MouseMove sets it to 1 after a handled drag step.
                Move_end = 0
            End If


        End Sub
#Enable Warning BC42105

        Private Sub TransparentPictureBox_MouseUp( _
                            sender As Object, _
                            e As System.Windows.Forms.MouseEventArgs) _
                            Handles Me.MouseUp

            If (ModifierKeys And Keys.Shift) = Keys.Shift Then
                Form1.NodeSelect(e.X, e.Y)
            End If
            ' Raised on every release, with or without Shift.
            MOUSE_UP = 1
        End Sub

#Disable Warning BC42105
        Private Sub TransparentPictureBox_MouseMove( _
                                    sender As Object, _
                                    e As System.Windows.Forms.MouseEventArgs) _
                                    Handles Me.MouseMove
            ' Hover moves with no button held are ignored, as is any move while input is disabled,
            ' loading, drawing, or while C_X is 0.
            If (e.Button = 0) Then Exit Sub
            If (flg_en = 0) Then Exit Sub
            If (LOAD_BUSY = 1) Then
                BeepB()
                Return
            End If
            If (ON_DRAW = 1) Then Exit Sub
            If (C_X = 0) Then Exit Sub

            Dim delta_x4, delta_y4, xx0, yy0 As Object
            Dim DX, DY As Object
            Dim XS, YS, XL, YL As Object


            xx0 = e.X
            yy0 = e.Y

            ' By default horizontal motion is reversed and vertical kept; each check box flips one
            ' axis.
            DX = -1
            DY = 1
            If (Form1.CheckBox6.Checked = True) Then DX = -1 * DX
            If (Form1.CheckBox5.Checked = True) Then DY = -1 * DY

            ' The corners are ordered so the rectangle's width and height are never negative.
            If ((ModifierKeys And Keys.Shift) = Keys.Shift) Then
                Dim bmp As New Bitmap( _
                                Form1.pic0.Width, _
                                Form1.pic0.Height)
                Dim g As Graphics
                g = Graphics.FromImage(bmp)
                Dim pen As Pen = New Pen(Color.Violet, 2)
                If (MouseDown_X < xx0) Then
                    XS = MouseDown_X
                    XL = xx0
                Else
                    XS = xx0
                    XL = MouseDown_X
                End If
                If (MouseDown_Y < yy0) Then
                    YS = MouseDown_Y
                    YL = yy0
                Else
                    YS = yy0
                    YL = MouseDown_Y
                End If
                g.DrawRectangle(pen, CSng(XS), CSng(YS), CSng(XL - XS), CSng(YL - YS))
                pen.Dispose()
                g.Dispose()
                Form1.pic0.Image = bmp
                ' The old bitmap is disposed only after pic0 holds the new one.
                If lastBoxBmp IsNot Nothing Then lastBoxBmp.Dispose()
                lastBoxBmp = bmp
                Form1.pic0.Refresh()
            Else
                delta_x4 = 1.5
                ' Motion is scaled by 1.5 and then halved. Example: anchor X 100, pointer 90, DX
                ' -1 gives -15, halved to -7.5, which CInt rounds half-to-even to -8.
                DELTA_X = DX * (MouseDown_X - e.X) * delta_x4
                DELTA_Y = DY * (MouseDown_Y - e.Y) * delta_x4
                DELTA_X = CInt(DELTA_X / 2)
                DELTA_Y = CInt(DELTA_Y / 2)

                ' The handler exits before moving the anchor, so slow drags accumulate across
                ' events until they make a whole step.
                If (DELTA_X = 0 And DELTA_Y = 0) Then Exit Sub

                delta_x4 = 1
                ' Moving the anchor makes later deltas incremental.
                MouseDown_X = e.X
                MouseDown_Y = e.Y
                DELTA_X = DELTA_X Mod 360

                DELTA_Y = DELTA_Y Mod 360

                ' An angle in 0 to below 360 plus a step of size under 360 stays inside -360 to
                ' 720, so one correction wraps it back. Example: 350 + 20 = 370 becomes 10, and 0
                ' becomes 360, then 0.
                AXI(3) = CInt(AXI(3) + DELTA_X)
                If AXI(3) <= 0 Then AXI(3) += 360
                If AXI(3) >= 360 Then AXI(3) -= 360
                AXI(4) = CInt(AXI(4) - DELTA_Y)
                If AXI(4) <= 0 Then AXI(4) += 360
                If AXI(4) >= 360 Then AXI(4) -= 360

                Form1.display()

                delta_x4 = 0


            End If

            ' Reached only after a handled step in either branch.
            Move_end = 1

        End Sub
#Enable Warning BC42105
    End Class

End Class
