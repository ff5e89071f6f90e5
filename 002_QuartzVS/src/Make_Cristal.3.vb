' Fills a crystal-class form from a point-group choice. class_check takes a Hermann–Mauguin symbol
' written in parentheses and ticks the matching check box. CREATE_INF takes a class number as text
' and writes a fixed set of seven values into TextBox16 and TextBox170 to TextBox175. The two
' routines share no data: class_check only raises FORM8_DBLOAD while it changes a box, and
' CREATE_INF records its argument in CLASS_Num. Neither routine clears earlier results, so a call
' only adds a tick or overwrites the seven boxes for an input it recognises.
Imports System.Math
Imports Scripting
Imports System.io
Partial Public Class Make_Cristal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the raw text last passed to CREATE_INF. It is stored before the empty check, so an
    ''' empty argument also leaves this field empty.
    ''' </summary>
    Dim CLASS_Num As String
    ''' <summary>
    ''' Is 1 only while class_check is setting a check box, and 0 otherwise. Setting Checked to True
    ''' raises CheckedChanged when the state actually changes, so any handler that runs in between
    ''' sees 1.
    ''' </summary>
    Dim FORM8_DBLOAD As Integer

    ''' <summary>
    ''' These are the output boxes filled by CREATE_INF. TextBox16 receives a whole number; the
    ''' others receive "-" or short literal codes such as "1", "1(3)" or "1+4".
    ''' </summary>
    Friend WithEvents TextBox170 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox174 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox173 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox172 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox171 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox175 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Matching is exact and case-sensitive, parentheses included, so "23" or "(M3M)" falls to Case
    ''' Else. Only one box is ticked and none is ever unticked, so two calls with different symbols
    ''' leave both boxes ticked.
    ''' </summary>
    Sub class_check(ByVal C_NAME As String)
        ' The flag is set before any Checked change so that events raised by that change run with
        ' the flag at 1.
        FORM8_DBLOAD = 1
        Select Case C_NAME
            Case "(23)" : CheckBox70.Checked = True
            Case "(-4)" : CheckBox71.Checked = True
            Case "(-6)" : CheckBox72.Checked = True
            Case "(3)" : CheckBox73.Checked = True
            Case "(mm2)" : CheckBox74.Checked = True
            Case "(m)" : CheckBox75.Checked = True
            Case "(1)" : CheckBox76.Checked = True
            Case "(m3)" : CheckBox80.Checked = True
            Case "(4)" : CheckBox81.Checked = True
            Case "(6)" : CheckBox82.Checked = True
            Case "(-3)" : CheckBox83.Checked = True
            Case "(222)" : CheckBox84.Checked = True
            Case "(2)" : CheckBox85.Checked = True
            Case "(-1)" : CheckBox86.Checked = True
            Case "(-43m)" : CheckBox90.Checked = True
            Case "(4/m)" : CheckBox91.Checked = True
            Case "(6/m)" : CheckBox92.Checked = True
            ' Box numbers do not follow the symbol order: "(3m)" ticks CheckBox2, and "(-6m2)"
            ' below ticks CheckBox1.
            Case "(3m)" : CheckBox2.Checked = True
            Case "(mmm)" : CheckBox94.Checked = True
            Case "(2/m)" : CheckBox95.Checked = True
            Case "(432)" : CheckBox100.Checked = True
            Case "(-42m)" : CheckBox101.Checked = True
            Case "(-6m2)" : CheckBox1.Checked = True
            Case "(32)" : CheckBox103.Checked = True
            Case "(m3m)" : CheckBox110.Checked = True
            Case "(4mm)" : CheckBox111.Checked = True
            Case "(6mm)" : CheckBox112.Checked = True
            Case "(-3m)" : CheckBox113.Checked = True
            Case "(422)" : CheckBox121.Checked = True
            Case "(622)" : CheckBox122.Checked = True
            Case "(4/mmm)" : CheckBox131.Checked = True
            Case "(6/mmm)" : CheckBox132.Checked = True
            ' An unknown symbol changes no box and shows a message, titled with the form caption,
            ' saying no matching class exists. The flag is still reset afterwards.
            Case Else : MsgBox("該当するクラスが有りません。", , Me.Text)
        End Select
        ' This runs after every branch, the message box included. If a CheckedChanged handler
        ' throws, this line is skipped and the flag stays at 1.
        FORM8_DBLOAD = 0
    End Sub

    ''' <summary>
    ''' Each recognised number sets all seven boxes, so the boxes never mix values from two classes.
    ''' Numbers with no case, such as 0, 33 or 100, leave every box as it was.
    ''' </summary>
    Sub CREATE_INF(ByVal Num As String)
        CLASS_Num = Num
        ' An empty string cannot be converted by Int, so the method returns here and the boxes are
        ' left untouched.
        If CLASS_Num = "" Then Exit Sub
        ' Int converts the text to a number and drops the fraction toward negative infinity, so
        ' "14.9" selects Case 14 and "-0.5" gives -1, which matches nothing. Text that is not
        ' numeric, such as "x", raises a conversion exception here.
        Select Case Int(CLASS_Num)
            Case 1
                ' The Integer literal becomes text through implicit conversion, so the box shows
                ' "1".
                TextBox16.Text = 1
                ' "-" marks an empty entry. In case 1 all six secondary boxes get it.
                TextBox170.Text = "-"
                TextBox171.Text = "-"
                TextBox172.Text = "-"
                TextBox173.Text = "-"
                TextBox174.Text = "-"
                TextBox175.Text = "-"
            Case 2
                TextBox16.Text = 2
                TextBox170.Text = "-"
                TextBox171.Text = "-"
                TextBox172.Text = "-"
                TextBox173.Text = "-"
                TextBox174.Text = "-"
                ' TextBox175 only ever receives "-" or "1" across all cases. Here case 2 differs
                ' from case 1 only in this box and in TextBox16 (2 instead of 1).
                TextBox175.Text = "1"
            Case 3
                TextBox16.Text = 2
                TextBox170.Text = "1"
                TextBox171.Text = "-"
                TextBox172.Text = "-"
                TextBox173.Text = "-"
                TextBox174.Text = "-"
                TextBox175.Text = "-"
            Case 4
                TextBox16.Text = 2
                TextBox170.Text = "-"
                TextBox171.Text = "-"
                TextBox172.Text = "-"
                TextBox173.Text = "-"
                TextBox174.Text = "1"
                TextBox175.Text = "-"
            Case 5
                TextBox16.Text = 4
                TextBox170.Text = "1"
                TextBox171.Text = "-"
                TextBox172.Text = "-"
                TextBox173.Text = "-"
                TextBox174.Text = "1"
                TextBox175.Text = "1"
            Case 6
                TextBox16.Text = 4
                TextBox170.Text = "3"
                TextBox171.Text = "-"
                TextBox172.Text = "-"
                TextBox173.Text = "-"
                TextBox174.Text = "-"
                TextBox175.Text = "-"
            Case 7
                TextBox16.Text = 4
                TextBox170.Text = "1"
                TextBox171.Text = "-"
                TextBox172.Text = "-"
                TextBox173.Text = "-"
                TextBox174.Text = "2"
                TextBox175.Text = "-"
            Case 8
                TextBox16.Text = 8
                TextBox170.Text = "3"
                TextBox171.Text = "-"
                TextBox172.Text = "-"
                TextBox173.Text = "-"
                TextBox174.Text = "3"
                TextBox175.Text = "1"
            Case 9
                TextBox16.Text = 4
                TextBox170.Text = "-"
                TextBox171.Text = "-"
                ' Entries of the form "n(m)" are stored as literal text and nothing here parses
                ' them. TextBox172 is filled only in cases 9 to 15 and 30 to 32.
                TextBox172.Text = "1(3)"
                TextBox173.Text = "-"
                TextBox174.Text = "-"
                TextBox175.Text = "-"
            Case 10
                TextBox16.Text = 4
                TextBox170.Text = "-"
                TextBox171.Text = "-"
                TextBox172.Text = "1(3)"
                TextBox173.Text = "-"
                TextBox174.Text = "-"
                TextBox175.Text = "-"
            Case 11
                TextBox16.Text = 8
                TextBox170.Text = "-"
                TextBox171.Text = "-"
                TextBox172.Text = "1(5)"
                TextBox173.Text = "-"
                TextBox174.Text = "1"
                TextBox175.Text = "1"
            Case 12
                TextBox16.Text = 8
                TextBox170.Text = "4"
                TextBox171.Text = "-"
                TextBox172.Text = "1(3)"
                TextBox173.Text = "-"
                TextBox174.Text = "-"
                TextBox175.Text = "-"
            Case 13
                TextBox16.Text = 8
                TextBox170.Text = "-"
                TextBox171.Text = "-"
                TextBox172.Text = "1(3)"
                TextBox173.Text = "-"
                TextBox174.Text = "4"
                TextBox175.Text = "-"
            ' 114 is accepted as an alias and produces the same seven values as 14. Likewise 118,
            ' 119, 120 and 126 below pair with 18, 19, 20 and 26.
            Case 14, 114
                TextBox16.Text = 8
                TextBox170.Text = "2"
                TextBox171.Text = "-"
                TextBox172.Text = "1(3)"
                TextBox173.Text = "-"
                TextBox174.Text = "2"
                TextBox175.Text = "-"
            Case 15
                TextBox16.Text = 16
                TextBox170.Text = "4"
                TextBox171.Text = "-"
                TextBox172.Text = "1(5)"
                TextBox173.Text = "-"
                ' A sum such as "1+4" is written as literal text and not evaluated, so the box
                ' shows the plus sign rather than 5.
                TextBox174.Text = "1+4"
                TextBox175.Text = "1"
            Case 16
                TextBox16.Text = 3
                TextBox170.Text = "-"
                ' TextBox171 is filled only in cases 16 to 20 and 28 to 32, and is "-" everywhere
                ' else.
                TextBox171.Text = "1(2)"
                TextBox172.Text = "-"
                TextBox173.Text = "-"
                TextBox174.Text = "-"
                TextBox175.Text = "-"
            Case 17
                TextBox16.Text = 6
                TextBox170.Text = "-"
                TextBox171.Text = "1(4)"
                TextBox172.Text = "-"
                TextBox173.Text = "-"
                TextBox174.Text = "-"
                TextBox175.Text = "1"
            Case 18, 118
                TextBox16.Text = 6
                TextBox170.Text = "3"
                TextBox171.Text = "1(2)"
                TextBox172.Text = "-"
                TextBox173.Text = "-"
                TextBox174.Text = "-"
                TextBox175.Text = "-"
            Case 19, 119
                TextBox16.Text = 6
                TextBox170.Text = "-"
                TextBox171.Text = "1(2)"
                TextBox172.Text = "-"
                TextBox173.Text = "-"
                TextBox174.Text = "3"
                TextBox175.Text = "-"
            Case 20, 120
                TextBox16.Text = 12
                TextBox170.Text = "3"
                TextBox171.Text = "1(4)"
                TextBox172.Text = "-"
                TextBox173.Text = "-"
                TextBox174.Text = "3"
                TextBox175.Text = "1"
            Case 21
                TextBox16.Text = 6
                TextBox170.Text = "-"
                TextBox171.Text = "-"
                TextBox172.Text = "-"
                ' TextBox173 is filled only in cases 21 to 27. Every other case writes "-" here.
                TextBox173.Text = "1(5)"
                TextBox174.Text = "-"
                TextBox175.Text = "-"
            Case 22
                TextBox16.Text = 6
                TextBox170.Text = "-"
                TextBox171.Text = "-"
                TextBox172.Text = "-"
                TextBox173.Text = "1(4)"
                TextBox174.Text = "1"
                TextBox175.Text = "-"
            Case 23
                TextBox16.Text = 12
                TextBox170.Text = "-"
                TextBox171.Text = "-"
                TextBox172.Text = "-"
                TextBox173.Text = "1(9)"
                TextBox174.Text = "1"
                TextBox175.Text = "1"
            Case 24
                TextBox16.Text = 12
                TextBox170.Text = "6"
                TextBox171.Text = "-"
                TextBox172.Text = "-"
                TextBox173.Text = "1(5)"
                TextBox174.Text = "-"
                TextBox175.Text = "-"
            Case 25
                TextBox16.Text = 12
                TextBox170.Text = "-"
                TextBox171.Text = "-"
                TextBox172.Text = "-"
                TextBox173.Text = "1(5)"
                TextBox174.Text = "6"
                TextBox175.Text = "-"
            Case 26, 126
                TextBox16.Text = 12
                TextBox170.Text = "3"
                TextBox171.Text = "-"
                TextBox172.Text = "-"
                TextBox173.Text = "1(4)"
                TextBox174.Text = "1+3"
                TextBox175.Text = "-"
            Case 27
                TextBox16.Text = 24
                TextBox170.Text = "6"
                TextBox171.Text = "-"
                TextBox172.Text = "-"
                TextBox173.Text = "1(9)"
                TextBox174.Text = "1+6"
                TextBox175.Text = "1"
            Case 28
                TextBox16.Text = 12
                TextBox170.Text = "3"
                TextBox171.Text = "4(8)"
                TextBox172.Text = "-"
                TextBox173.Text = "-"
                TextBox174.Text = "-"
                TextBox175.Text = "-"
            Case 29
                TextBox16.Text = 24
                TextBox170.Text = "3"
                TextBox171.Text = "4(16)"
                TextBox172.Text = "-"
                TextBox173.Text = "-"
                TextBox174.Text = "3"
                TextBox175.Text = "1"
            Case 30
                TextBox16.Text = 24
                ' Case 30 is the first to put a parenthesised entry in TextBox170, giving "6(9)".
                ' Cases 30 to 32 are also the only ones where TextBox170, TextBox171 and
                ' TextBox172 are all filled at once.
                TextBox170.Text = "6(9)"
                TextBox171.Text = "4(8)"
                TextBox172.Text = "3(6)"
                TextBox173.Text = "-"
                TextBox174.Text = "-"
                TextBox175.Text = "-"
            Case 31
                TextBox16.Text = 24
                TextBox170.Text = "3"
                TextBox171.Text = "4(8)"
                TextBox172.Text = "3(6)"
                TextBox173.Text = "-"
                TextBox174.Text = "6"
                TextBox175.Text = "-"
            Case 32
                ' This is the largest value written to TextBox16. Every box except TextBox173 is
                ' filled in this case, and TextBox174 again holds a literal sum, "3+6".
                TextBox16.Text = 48
                TextBox170.Text = "6(9)"
                TextBox171.Text = "4(16)"
                TextBox172.Text = "3(12)"
                TextBox173.Text = "-"
                TextBox174.Text = "3+6"
                TextBox175.Text = "1"
        End Select
    End Sub
End Class
