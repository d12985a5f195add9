' Shows one item's parameters and a scaling-constant note, and asks PictureBox1 to redraw whenever
' the selected item, the test-level checkbox or the radio choice changes. Load sets the tooltips,
' sets form1.D from Dialog4.CheckBox1, fills a 12-pen palette and bounds the item selector to 1
' through form1.m. NumericUpDown1's handler stores the chosen item in itemNum, rebuilds Label2,
' Label3 and Label5 from form1's per-item arrays, then invalidates the picture. itemNum is the
' state the handlers share, and it starts at 1 so Load can read item 1's model before the selector
' changes.
Partial Public Class Dialog3
    Inherits System.Windows.Forms.Form

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label5 As System.Windows.Forms.Label

    ''' <summary>
    ''' Pens are indexed 1 to 12: solid black, green, red, orange and sky blue, the same five
    ''' dash-dotted, then gray and hot pink; index 0 is left empty.
    ''' </summary>
    Dim PenPRESET(12) As Pen
    ''' <summary>
    ''' The item currently shown, 1-based like form1's arrays; every lookup into form1 in this class
    ''' uses it.
    ''' </summary>
    Dim itemNum As Integer = 1

    ' **************************************************
    Private Sub Dialog3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Label5 reports the scaling constant: with the Dialog4 option unchecked D is 1.0; with it
        ' checked D is 1.7, except for MC3PLM and NRM items, which stay at 1.0.
        If Not Dialog4.CheckBox1.Checked Then
            Label5.Text = "D = 1.0 (logistic metric)"
        Else
            If form1.model(itemNum).ToLower = "mc3plm" Or form1.model(itemNum) = "NRM" Then
                Label5.Text = "D = 1.0 (always logistic metric for NRM and MC3PLM)"
            Else
                Label5.Text = "D = 1.7 (normal metric)"
            End If
        End If
        ToolTip1.SetToolTip(RadioButton1, "Item Characteristic Function / Score Category Response Function")
        ToolTip1.SetToolTip(RadioButton2, "Item Information Function")
        ToolTip1.SetToolTip(CheckBox1, "Test Characteristic Curve / Test Information Function")

        ' form1.D is set from the same option on every load, whatever the current item's model is.
        If Dialog4.CheckBox1.Checked Then
            form1.D = 1.7
        Else
            form1.D = 1.0
        End If

        PenPRESET(1) = New Pen(Color.Black, 1)
        PenPRESET(2) = New Pen(Color.Green, 1)
        PenPRESET(3) = New Pen(Color.Red, 1)
        PenPRESET(4) = New Pen(Color.Orange, 1)
        PenPRESET(5) = New Pen(Color.SkyBlue, 1)
        PenPRESET(6) = New Pen(Color.Black, 1)
        PenPRESET(6).DashStyle = Drawing2D.DashStyle.DashDot
        PenPRESET(7) = New Pen(Color.Green, 1)
        PenPRESET(7).DashStyle = Drawing2D.DashStyle.DashDot
        PenPRESET(8) = New Pen(Color.Red, 1)
        PenPRESET(8).DashStyle = Drawing2D.DashStyle.DashDot
        PenPRESET(9) = New Pen(Color.Orange, 1)
        PenPRESET(9).DashStyle = Drawing2D.DashStyle.DashDot
        PenPRESET(10) = New Pen(Color.SkyBlue, 1)
        PenPRESET(10).DashStyle = Drawing2D.DashStyle.DashDot
        PenPRESET(11) = New Pen(Color.Gray, 1)
        PenPRESET(12) = New Pen(Color.HotPink, 1)

        ' The bounds follow form1.m, so with form1.m = 20 the selector covers items 1 through 20.
        NumericUpDown1.Maximum = form1.m
        NumericUpDown1.Minimum = 1
        NumericUpDown1.Value = 1

    End Sub

    ' ****************************************************
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged

        'PIC: draw item characteristic functions or item information functions
        Dim GPCMpar As String
        Dim PCMpar As String
        Dim RSMPar As String
        Dim NRMpar1 As String
        Dim NRMpar2 As String

        ' These labels are cleared first because each model test below is a separate If, and a
        ' model that matches none of them leaves them blank instead of showing the previous item.
        Label2.Text = ""
        Label3.Text = ""
        Label4.Text = ""

        ' The Decimal value is narrowed to Integer; the control's Minimum and Maximum keep it a
        ' valid index.
        itemNum = NumericUpDown1.Value

        ' ToUpper makes the model match case-insensitive, so "1plm" and "1PLM" both match.
        If form1.model(itemNum).ToUpper = "1PLM" Then
            Label2.Text = "ITEM: " & form1.itemID(itemNum) & "     " & form1.model(itemNum) & "     Par.B: " + Format(form1.b(itemNum, 1), "0.000")
            Label3.Text = ""
        End If

        If form1.model(itemNum).ToUpper = "2PLM" Then
            Label2.Text = "ITEM: " & form1.itemID(itemNum) & "     " & form1.model(itemNum) & "     Par.A: " + Format(form1.a(itemNum, 1), "0.000") & "     Par.B: " + Format(form1.b(itemNum, 1), "0.000")
            Label3.Text = ""
        End If

        If form1.model(itemNum).ToUpper = "3PLM" Then
            Label2.Text = "ITEM: " & form1.itemID(itemNum) & "     " & form1.model(itemNum) & "     Par.A: " + Format(form1.a(itemNum, 1), "0.000") & "     Par.B: " + Format(form1.b(itemNum, 1), "0.000") & "     Par.C: " + Format(form1.c(itemNum, 1), "0.000")
            Label3.Text = ""
        End If

        If form1.model(itemNum).ToUpper = "GRM" Then
            ' The loop runs to cate - 1, giving one boundary per adjacent pair of categories: an
            ' item with cate = 4 yields three b values such as "-1.000,0.250,1.500", each
            ' formatted to three decimals.
            For v As Integer = 1 To form1.cate(itemNum) - 1
                If v = 1 Then
                    GPCMpar = Format(form1.b(itemNum, v), "0.000")
                Else
                    GPCMpar = GPCMpar + "," + Format(form1.b(itemNum, v), "0.000")
                End If
            Next
            Label3.Text = "Par.B: " + GPCMpar
            Label2.Text = "ITEM: " & form1.itemID(itemNum) & "     " & form1.model(itemNum) & "     Par.A: " + Format(form1.a(itemNum, 1), "0.000")
        End If

        If form1.model(itemNum).ToUpper = "PCM" Then
            For v As Integer = 1 To form1.cate(itemNum) - 1
                If v = 1 Then
                    PCMpar = Format(form1.b(itemNum, v), "0.000")
                Else
                    PCMpar = PCMpar + "," + Format(form1.b(itemNum, v), "0.000")
                End If
            Next
            Label2.Text = "ITEM: " & form1.itemID(itemNum) & "     " & form1.model(itemNum) & "     Par.B: " + PCMpar
            Label3.Text = ""
        End If

        If form1.model(itemNum).ToUpper = "NON" Then
            Label2.Text = "ITEM: " & form1.itemID(itemNum) & "     " & form1.model(itemNum)
            Label3.Text = "WinGen does not compute Item Infomations for Non-parametric models"
        End If

        If form1.model(itemNum).ToUpper = "GPCM" Then
            For v As Integer = 1 To form1.cate(itemNum) - 1
                If v = 1 Then
                    GPCMpar = Format(form1.b(itemNum, v), "0.000")
                Else
                    GPCMpar = GPCMpar + "," + Format(form1.b(itemNum, v), "0.000")
                End If
            Next
            Label3.Text = "Par.B: " + GPCMpar
            Label2.Text = "ITEM: " & form1.itemID(itemNum) & "     " & form1.model(itemNum) & "     Par.A: " + Format(form1.a(itemNum, 1), "0.000")
        End If

        If form1.model(itemNum).ToUpper = "RSM" Then
            For v As Integer = 1 To form1.cate(itemNum) - 1
                If v = 1 Then
                    ' RSM category locations come from the c array, while the single b shown on
                    ' Label2 is the item location.
                    RSMPar = Format(form1.c(itemNum, v), "0.000")
                Else
                    RSMPar = RSMPar + "," + Format(form1.c(itemNum, v), "0.000")
                End If
            Next
            Label2.Text = "ITEM: " & form1.itemID(itemNum) & "     " & form1.model(itemNum) & "     Par.B: " + Format(form1.b(itemNum, 1), "0.000")
            Label3.Text = "Par.C(Location4Cate.): " + RSMPar
        End If

        If form1.model(itemNum).ToUpper = "NRM" Then
            ' Unlike the threshold models, this loop covers all cate categories because each
            ' category has its own a and b; cate = 3 gives three slopes on Label2 and three
            ' intercepts on Label3.
            For v As Integer = 1 To form1.cate(itemNum)

                If v = 1 Then
                    NRMpar1 = Format(form1.a(itemNum, v), "0.000")
                    NRMpar2 = Format(form1.b(itemNum, v), "0.000")
                Else
                    NRMpar1 = NRMpar1 + "," + Format(form1.a(itemNum, v), "0.000")
                    NRMpar2 = NRMpar2 + "," + Format(form1.b(itemNum, v), "0.000")
                End If
            Next
            Label2.Text = "ITEM: " & form1.itemID(itemNum) & "     " & form1.model(itemNum) & "     Par.A: " + NRMpar1
            Label3.Text = "Par.B(Intercept Par.): " + NRMpar2
        End If

        ' The D note is rebuilt here because it depends on the newly selected item's model.
        If Not Dialog4.CheckBox1.Checked Then
            Label5.Text = "D = 1.0 (logistic metric)"
        Else
            If form1.model(itemNum).ToLower = "mc3plm" Or form1.model(itemNum) = "NRM" Then
                Label5.Text = "D = 1.0 (always logistic metric for NRM and MC3PLM)"
            Else
                Label5.Text = "D = 1.7 (normal metric)"
            End If
        End If

        ' Queues a repaint of PictureBox1 so the curves are redrawn for the new item.
        PictureBox1.Invalidate()

    End Sub

    ' *******************************************************
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Toggling the test-level option only needs a redraw, because none of the labels depend on
        ' it.
        PictureBox1.Invalidate()
    End Sub

    ''' <summary>
    ''' Switching between the two radio buttons changes RadioButton2's Checked state in either
    ''' direction, so this single handler triggers the redraw for both choices.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        PictureBox1.Invalidate()
    End Sub

End Class
