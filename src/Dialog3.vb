' Paints the picture box for one item, chosen by NumericUpDown1, using the model names, category
' counts and parameters kept in form1's shared arrays (m, model, cate, a, b, c, non, D). With
' RadioButton1 it draws the item's category probability curves and, if CheckBox1 is ticked, the
' test characteristic curve summed over all items. With RadioButton2 it draws the item's
' information curve, split by category for polytomous models, and optionally the test information
' function. Every curve samples proficiency from −3 to 3 in steps of 0.1 into one shared 61-point
' array, so each branch refills it before drawing. Legend boxes stack at the right from one shared
' y offset, and the method writes slot 0 of form1.b for the items it reads and sets Label4 when an
' NRM item is left out of the TCC.
Partial Public Class Dialog3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All geometry follows one mapping: sample j (θ = −3 + 0.1·j) goes to x = 40 + 8·j, so θ = −3
    ''' lands at 40, θ = 0 at 280 and θ = 3 at 520. A plotted value v goes to y = 315 − 300·v, so 0
    ''' sits on the baseline at 315 and 1 at the top at 15. Probabilities are plotted as they are,
    ''' and other quantities are first divided by a scale so they fall in 0..1.
    ''' </summary>
    Private Sub Plot(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        ' TotalCat is the highest possible test score, since each item adds cate − 1. For example,
        ' items with 2, 2 and 4 categories give 1 + 1 + 3 = 5. A NON item adds 1 and an NRM item
        ' nothing, as in the TCC below. The TCC is divided by it so the curve spans 0..1 of the
        ' plot height.
        Dim TotalCat As Integer
        For i = 1 To form1.m
            If form1.model(i) = "NRM" Then Continue For
            For j As Integer = 2 To If(form1.model(i) = "NON", 2, form1.cate(i))
                TotalCat = TotalCat + 1
            Next
        Next
        ' A test of NRM items alone has no score points; a scale of 1 keeps its TCC at 0.
        If TotalCat = 0 Then TotalCat = 1
        ' No information branch below handles NON items, so the handler returns before clearing or
        ' drawing anything. It reads the spinner directly because itemNum is only assigned a few
        ' lines later.
        If RadioButton2.Checked And form1.model(NumericUpDown1.Value) = "NON" Then Exit Sub

        ' Indices 0 to 60 hold the 61 samples of one curve. Each branch writes every index it uses
        ' before calling DrawCurve, because the array is shared by all curves in this method.
        Dim Points(60) As System.Drawing.PointF
        e.Graphics.Clear(Color.White)
        ' Every legend and curve branch below reads the selected item through itemNum, so it must
        ' be set before any of them.
        itemNum = NumericUpDown1.Value
        ' Category Line
        e.Graphics.DrawLine(Pens.Black, 35, 315, 520, 315)
        ' Ticks fall at x = 80, 120, …, 520, one every half unit of θ (40 px). Even k lands on a
        ' whole θ value and gets the longer 10 px tick: k = 2 gives x = 120, which is θ = −2.
        For k = 1 To 12
            If k / 2 = CInt(k / 2) Then
                e.Graphics.DrawLine(Pens.Black, k * 40 + 40, 315, k * 40 + 40, 325)
            Else
                e.Graphics.DrawLine(Pens.Black, k * 40 + 40, 315, k * 40 + 40, 320)
            End If
        Next
        e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.DrawString("Proficiency", font, Brushes.Black, 255, 333)
        ' Each number is shifted a few pixels left so it sits under its whole-θ tick, x = 520,
        ' 440, …, 40.
        e.Graphics.DrawString("3", font, Brushes.Black, 516, 325)
        e.Graphics.DrawString("2", font, Brushes.Black, 436, 325)
        e.Graphics.DrawString("1", font, Brushes.Black, 356, 325)
        e.Graphics.DrawString("0", font, Brushes.Black, 276, 325)
        e.Graphics.DrawString("-1", font, Brushes.Black, 193, 325)
        e.Graphics.DrawString("-2", font, Brushes.Black, 113, 325)
        e.Graphics.DrawString("-3", font, Brushes.Black, 33, 325)
        ' Legend
        Dim os1 As Integer
        ' os1 ends as the y of the last legend row. It stays 140 when no category legend is drawn,
        ' and the TCC, IIF and TIF boxes below are placed relative to it, so they always sit under
        ' the category key.
        os1 = 140
        ' Only polytomous items get a category key. Items with two or fewer categories, and NON
        ' items, are drawn as a single blue curve.
        If form1.cate(itemNum) > 2 And form1.model(itemNum).ToUpper <> "NON" Then
            Dim os2 As Integer
            ' os2 centres the key near y = 140. With cate = 4, os2 = 112, the rows fall at 127,
            ' 142, 157 and 172, and the frame starts at 117 with height 4·15 + 4 = 64.
            os2 = 140 - 7 * form1.cate(itemNum)
            For j As Integer = 1 To form1.cate(itemNum)
                os1 = j * 15 + os2
                e.Graphics.DrawLine(PenPRESET(j), 565, os1, 585, os1)
                If form1.model(itemNum).ToUpper = "NRM" Then
                    ' NRM categories are nominal, so they are lettered A, B, C… (ChrW(65) is "A").
                    ' Other models label rows by score 0 … cate − 1. Pen j matches the pen the
                    ' category curve of the same row uses below.
                    e.Graphics.DrawString(ChrW(j + 64), font, Brushes.Black, 585, os1 - 7)
                Else
                    e.Graphics.DrawString(CStr(j - 1), font, Brushes.Black, 585, os1 - 7)
                End If
            Next
            e.Graphics.DrawRectangle(Pens.Black, 560, os2 + 5, 36, form1.cate(itemNum) * 15 + 4)
        End If
        ' The TCC key appears only in the probability view. Its line is gray to match the
        ' right-hand TCC axis.
        If CheckBox1.Checked And RadioButton1.Checked Then
            e.Graphics.DrawString("TCC", font, Brushes.Gray, 565, os1 + 15)
            e.Graphics.DrawLine(Pens.Gray, 565, os1 + 30, 590, os1 + 30)
            e.Graphics.DrawRectangle(Pens.Gray, 560, os1 + 13, 36, 24)
        End If
        If RadioButton2.Checked Then
            If form1.cate(itemNum) > 2 Then
                e.Graphics.DrawString("  IIF", font, Brushes.Gray, 565, os1 + 15)
                ' Pen cate + 1 matches the pen each polytomous information branch uses for the
                ' item's total curve, drawn after the cate category curves.
                e.Graphics.DrawLine(PenPRESET(form1.cate(itemNum) + 1), 565, os1 + 30, 590, os1 + 30)
                e.Graphics.DrawRectangle(Pens.Gray, 560, os1 + 13, 36, 24)
            End If
            If CheckBox1.Checked Then
                ' The TIF entry sits one box lower than the IIF slot. That slot is left blank for
                ' items with two or fewer categories.
                e.Graphics.DrawString(" TIF", font, Brushes.Gray, 565, os1 + 41)
                e.Graphics.DrawLine(Pens.Gray, 565, os1 + 58, 590, os1 + 58)
                e.Graphics.DrawRectangle(Pens.Gray, 560, os1 + 41, 36, 24)
            End If
        End If
        If RadioButton1.Checked Then
            e.Graphics.DrawString("Prob.", font, Brushes.Black, 10, 1)
            ' Probability Line
            e.Graphics.DrawLine(Pens.Black, 40, 15, 40, 325)
            ' i = 1..11 puts ticks at y = 15, 45, …, 315 with labels 1.0 down to 0.0, which agrees
            ' with y = 315 − 300·p.
            For i = 1 To 11
                e.Graphics.DrawLine(Pens.Black, 35, i * 30 - 15, 40, i * 30 - 15)
                Dim np As String
                np = Format(1.1 - i * 0.1, "0.0")
                e.Graphics.DrawString(np, font, Brushes.Black, 15, i * 30 - 21)
            Next
            e.Graphics.DrawString("Proficiency", font, Brushes.Black, 255, 333)
            e.Graphics.DrawString("3", font, Brushes.Black, 516, 325)
            e.Graphics.DrawString("2", font, Brushes.Black, 436, 325)
            e.Graphics.DrawString("1", font, Brushes.Black, 356, 325)
            e.Graphics.DrawString("0", font, Brushes.Black, 276, 325)
            e.Graphics.DrawString("-1", font, Brushes.Black, 193, 325)
            e.Graphics.DrawString("-2", font, Brushes.Black, 113, 325)
            e.Graphics.DrawString("-3", font, Brushes.Black, 33, 325)

            Dim j As Integer
            Dim ii As Integer
            ' Plot for Rasch Model
            If form1.model(itemNum).ToUpper = "1PLM" Then
                ' j restarts at −1 so the first θ sample is written to Points(0).
                j = -1
                For i As Single = -3 To 3 Step 0.1
                    j = j + 1
                    ' A logistic curve with slope D and location b(item, 1). At θ = b it gives
                    ' 0.5, which is plotted at y = 315 − 150 = 165.
                    Dim tmp3 As Single = (Math.Exp(form1.D * (i - form1.b(itemNum, 1))) / (1 + Math.Exp(form1.D * (i - form1.b(itemNum, 1)))))
                    Dim p1 As New PointF(40 + 8 * j, 315 - 300 * tmp3)
                    Points(j) = p1
                Next
                e.Graphics.DrawCurve(Pens.Blue, Points)

            End If

            ' Plot for 2PLM
            If form1.model(itemNum).ToUpper = "2PLM" Then
                j = -1
                For i As Single = -3 To 3 Step 0.1
                    j = j + 1
                    ' The same logistic with its slope multiplied by a(item, 1). A larger a makes
                    ' the curve steeper around b without moving the 0.5 point.
                    Dim tmp3 As Single = Math.Exp(form1.D * form1.a(itemNum, 1) * (i - form1.b(itemNum, 1))) / (1 + Math.Exp(form1.D * form1.a(itemNum, 1) * (i - form1.b(itemNum, 1))))
                    Dim p1 As New PointF(40 + 8 * j, 315 - 300 * tmp3)
                    Points(j) = p1
                Next
                e.Graphics.DrawCurve(Pens.Blue, Points)

            End If

            'Plot for 3PLM
            If form1.model(itemNum).ToUpper = "3PLM" Then
                j = -1
                For i As Single = -3 To 3 Step 0.1
                    j = j + 1
                    ' c(item, 1) sets a lower floor: the curve is c + (1 − c)·logistic. With c =
                    ' 0.2 at θ = b it reaches 0.2 + 0.8·0.5 = 0.6 (y = 135) instead of 0.5.
                    Dim tmp3 As Single = (form1.c(itemNum, 1) + (1 - form1.c(itemNum, 1)) * (Math.Exp(form1.D * form1.a(itemNum, 1) * (i - form1.b(itemNum, 1))) / (1 + Math.Exp(form1.D * form1.a(itemNum, 1) * (i - form1.b(itemNum, 1))))))
                    Dim p1 As New PointF(40 + 8 * j, 315 - 300 * tmp3)
                    Points(j) = p1
                Next
                e.Graphics.DrawCurve(Pens.Blue, Points)

            End If

            ' Plot for NON
            If form1.model(itemNum).ToUpper = "NON" Then
                Dim tmp As Single
                ' non(item, 1..cate) holds curve values at cate equally spaced nodes across −3..3,
                ' and tmp is the spacing between them. With cate = 7 the nodes are −3, −2, …, 3
                ' and tmp = 1.
                tmp = 6 / (form1.cate(itemNum) - 1)
                Dim vn As Integer
                Dim vn1, vn2 As Single
                Dim tmp2 As Single
                j = -1
                For i As Single = -3 To 3 Step 0.1
                    j = j + 1
                    vn = 0
                    tmp2 = 0
                    ' This loop walks the nodes while vn counts which node k is (1-based, capped
                    ' at cate). A θ exactly on a node takes that node's value. A θ strictly
                    ' between k and k + tmp is interpolated linearly. For example, with tmp = 1
                    ' and θ = −2.5, at k = −3 we get vn = 1 and tmp2 = 0.5, so vn1 = non(1) +
                    ' (non(2) − non(1))·0.5, the midpoint.
                    For k As Single = -3 To 3 Step tmp
                        vn = vn + 1
                        If vn >= form1.cate(itemNum) Then vn = form1.cate(itemNum)
                        If i = k Then vn1 = form1.non(itemNum, vn)
                        If i > k And i < k + tmp Then
                            tmp2 = i - k
                            vn1 = form1.non(itemNum, vn)
                            vn2 = form1.non(itemNum, vn + 1)
                            vn1 = vn1 + (vn2 - vn1) / (tmp / tmp2)
                        End If
                    Next
                    Dim p1 As New PointF(40 + 8 * j, 315 - 300 * vn1)
                    Points(j) = p1
                Next
                e.Graphics.DrawCurve(Pens.Blue, Points)
            End If

            ' Plot for GRM
            If form1.model(itemNum) = "GRM" Then
                ' This work array has 11 slots, so an item can have at most 11 categories in
                ' these loops.
                Dim Boundary(10) As Single
                Dim k As Integer
                j = -1
                ' Pk_t_1 has one row per category (0 … cate − 1) and one column per θ sample. All
                ' category probabilities are computed first and drawn in a second pass.
                Dim Pk_t_1(form1.cate(itemNum) - 1, 60) As Single
                For t As Single = -3 To 3 Step 0.1
                    j = j + 1
                    form1.b(itemNum, 0) = 0
                    ' Boundary(k) is the probability of scoring k or higher: 1 for k = 0, and a
                    ' logistic in t − b(item, k) for k ≥ 1. Each category's probability is the
                    ' drop between adjacent boundaries. For example, cate = 3 with boundaries 1,
                    ' 0.8 and 0.3 gives 0.2, 0.5 and 0.3.
                    For k = 0 To form1.cate(itemNum) - 1
                        If k = 0 Then
                            Boundary(k) = 1
                        Else
                            Boundary(k) = 1 / (1 + Math.Exp(-form1.D * form1.a(itemNum, 1) * (t - form1.b(itemNum, k))))
                            Pk_t_1(k - 1, j) = Boundary(k - 1) - Boundary(k)
                        End If
                        ' The top category keeps its boundary whole, since no higher boundary is
                        ' subtracted. This runs after row k − 1 was set on the same pass, so every
                        ' row gets filled. For cate = 1 it sets row 0 to 1.
                        If k = form1.cate(itemNum) - 1 Then Pk_t_1(k, j) = Boundary(k)
                    Next
                Next
                ' One curve per category, drawn with pens 1 … cate to match the legend rows above.
                For ii = 1 To form1.cate(itemNum)
                    j = -1
                    For t As Single = -3 To 3 Step 0.1
                        j = j + 1
                        Dim p1 As New PointF(40 + 8 * j, 315 - 300 * Pk_t_1(ii - 1, j))
                        Points(j) = p1
                    Next
                    e.Graphics.DrawCurve(PenPRESET(ii), Points)
                Next

            End If

            ' Plot for RSM
            If form1.model(itemNum) = "RSM" Then
                Dim LogitSum(10) As Single
                Dim Pk(10) As Single
                Dim k As Integer
                j = -1
                Dim Pk_t_1(form1.cate(itemNum) - 1, 60) As Single
                For t As Single = -3 To 3 Step 0.1
                    j = j + 1
                    Dim sum As Single = 0
                    form1.b(itemNum, 0) = 0
                    For k = 0 To form1.cate(itemNum) - 1
                        If k = 0 Then
                            LogitSum(k) = 0
                        Else
                            ' LogitSum is the running sum of D·(t − b1 − c(k)) over steps 1..k,
                            ' where b(item, 1) is the shared location and c(item, k) the step
                            ' parameters. Its exponent over the total across all categories is
                            ' each category probability. With t = b1 and c(1) = 0 on a
                            ' two-category item, both logits are 0 and each category gets 0.5.
                            LogitSum(k) = form1.D * (t - form1.b(itemNum, 1) - form1.c(itemNum, k)) + LogitSum(k - 1)
                        End If
                        ' Exponentiating each cumulative logit and dividing by the sum over all
                        ' categories, in the next loop, gives probabilities that add to 1 at every
                        ' θ.
                        Pk(k) = Math.Exp(LogitSum(k))
                        sum = sum + Pk(k)
                    Next
                    ' Normalising needs the complete sum, so it cannot be folded into the loop
                    ' above.
                    For k = 0 To form1.cate(itemNum) - 1
                        Pk_t_1(k, j) = Pk(k) / sum
                    Next
                Next
                For ii = 1 To form1.cate(itemNum)
                    j = -1
                    For t As Single = -3 To 3 Step 0.1
                        j = j + 1
                        Dim p1 As New PointF(40 + 8 * j, 315 - 300 * Pk_t_1(ii - 1, j))
                        Points(j) = p1
                    Next
                    e.Graphics.DrawCurve(PenPRESET(ii), Points)
                Next

            End If

            ' Plot for PCM
            If form1.model(itemNum) = "PCM" Then
                Dim LogitSum(10) As Single
                Dim Pk(10) As Single
                Dim k As Integer
                j = -1
                Dim Pk_t_1(form1.cate(itemNum) - 1, 60) As Single
                For t As Single = -3 To 3 Step 0.1
                    j = j + 1
                    Dim sum As Single = 0
                    form1.b(itemNum, 0) = 0
                    For k = 0 To form1.cate(itemNum) - 1
                        If k = 0 Then
                            LogitSum(k) = 0
                        Else
                            ' PCM gives each step its own location b(item, k) and has no slope.
                            ' With cate = 3, b1 = −1 and b2 = 1 at t = 0, the logits are 0, D and
                            ' 0, so the middle category is the most likely.
                            LogitSum(k) = form1.D * (t - form1.b(itemNum, k)) + LogitSum(k - 1)
                        End If
                        Pk(k) = Math.Exp(LogitSum(k))
                        sum = sum + Pk(k)
                    Next
                    For k = 0 To form1.cate(itemNum) - 1
                        Pk_t_1(k, j) = Pk(k) / sum
                    Next
                Next
                For ii = 1 To form1.cate(itemNum)
                    j = -1
                    For t As Single = -3 To 3 Step 0.1
                        j = j + 1
                        Dim p1 As New PointF(40 + 8 * j, 315 - 300 * Pk_t_1(ii - 1, j))
                        Points(j) = p1
                    Next
                    e.Graphics.DrawCurve(PenPRESET(ii), Points)
                Next

            End If

            ' Plot for GPCM
            If form1.model(itemNum) = "GPCM" Then
                Dim LogitSum(10) As Single
                Dim Pk(10) As Single
                Dim k As Integer
                j = -1
                Dim Pk_t_1(form1.cate(itemNum) - 1, 60) As Single
                For t As Single = -3 To 3 Step 0.1
                    j = j + 1
                    Dim sum As Single = 0
                    form1.b(itemNum, 0) = 0
                    For k = 0 To form1.cate(itemNum) - 1
                        If k = 0 Then
                            LogitSum(k) = 0
                        Else
                            ' As in PCM, but every step is scaled by the item's single slope
                            ' a(item, 1), so a larger a sharpens all category curves together.
                            LogitSum(k) = form1.D * form1.a(itemNum, 1) * (t - form1.b(itemNum, k)) + LogitSum(k - 1)
                        End If
                        Pk(k) = Math.Exp(LogitSum(k))
                        sum = sum + Pk(k)
                    Next
                    For k = 0 To form1.cate(itemNum) - 1
                        Pk_t_1(k, j) = Pk(k) / sum
                    Next
                Next
                For ii = 1 To form1.cate(itemNum)
                    j = -1
                    For t As Single = -3 To 3 Step 0.1
                        j = j + 1
                        Dim p1 As New PointF(40 + 8 * j, 315 - 300 * Pk_t_1(ii - 1, j))
                        Points(j) = p1
                    Next
                    e.Graphics.DrawCurve(PenPRESET(ii), Points)
                Next
            End If

            ' Plot for NRM
            If form1.model(itemNum) = "NRM" Then
                Dim k As Integer
                ii = -1
                ' Categories run 1 … cate here, not from 0. Each probability is exp(b_k + a_k·t)
                ' divided by the sum over categories, with no D factor. ExpSum is a fresh array,
                ' so every column starts its sum at zero. Two categories with equal a and b each
                ' get 0.5.
                Dim Pk(form1.cate(itemNum), 60) As Single
                Dim ExpSum(60) As Single
                For t As Single = -3 To 3 Step 0.1
                    ii = ii + 1
                    form1.b(itemNum, 0) = 0
                    For k = 1 To form1.cate(itemNum)
                        Pk(k, ii) = Math.Exp(form1.b(itemNum, k) + form1.a(itemNum, k) * t)
                        ExpSum(ii) = ExpSum(ii) + Pk(k, ii)
                    Next
                    For k = 1 To form1.cate(itemNum)
                        Pk(k, ii) = Pk(k, ii) / ExpSum(ii)
                    Next
                Next
                ' One curve per category with pen k, matching the lettered legend rows.
                For k = 1 To form1.cate(itemNum)
                    ii = -1
                    For t As Single = -3 To 3 Step 0.1
                        ii = ii + 1
                        Dim p1 As New PointF(40 + 8 * ii, 315 - 300 * Pk(k, ii))
                        Points(ii) = p1
                    Next
                    e.Graphics.DrawCurve(PenPRESET(k), Points)
                Next
            End If
            ' Plot for TCC
            If CheckBox1.Checked Then
                ' For each θ sample, Est collects the expected score of every item in the test.
                ' The curve is plotted as Est / TotalCat, so a test at its maximum score reaches
                ' the top line.
                Dim NumB As Integer
                Dim Est() As Single
                NumB = form1.m
                ReDim Est(60)
                ii = -1
                For i As Single = -3 To 3 Step 0.1
                    ii = ii + 1
                    ' j, the sample counter of the branches above, is reused here as the item
                    ' index, while ii counts the θ samples.
                    For j = 1 To NumB
                        If form1.model(j).ToUpper = "1PLM" Then
                            ' Dichotomous models add their probability of a correct answer, which
                            ' is their expected score in 0..1.
                            Est(ii) = Est(ii) + Math.Exp(form1.D * (i - form1.b(j, 1))) / (1 + Math.Exp(form1.D * (i - form1.b(j, 1))))
                        End If
                        If form1.model(j).ToUpper = "2PLM" Then Est(ii) = Est(ii) + Math.Exp(form1.D * form1.a(j, 1) * (i - form1.b(j, 1))) / (1 + Math.Exp(form1.D * form1.a(j, 1) * (i - form1.b(j, 1))))
                        If form1.model(j).ToUpper = "3PLM" Then Est(ii) = Est(ii) + (form1.c(j, 1) + (1 - form1.c(j, 1)) * (Math.Exp(form1.D * form1.a(j, 1) * (i - form1.b(j, 1))) / (1 + Math.Exp(form1.D * form1.a(j, 1) * (i - form1.b(j, 1))))))
                        If form1.model(j).ToUpper = "NON" Then
                            Dim tmp, tmp2 As Single
                            Dim vn As Integer
                            Dim vn1, vn2 As Single
                            Dim CheckB As Boolean
                            ' This uses the same node interpolation as the single NON curve above.
                            ' CheckB stops at the first node that matches, so each item adds at
                            ' most one value per θ.
                            tmp = 6 / (form1.cate(j) - 1)
                            vn = 0
                            tmp2 = 0
                            CheckB = False
                            For k As Single = -3 To 3 Step tmp
                                vn = vn + 1
                                If vn >= form1.cate(j) Then vn = form1.cate(j)
                                If i = k And (k - tmp = i) = False And CheckB = False Then
                                    Est(ii) = Est(ii) + form1.non(j, vn)
                                    CheckB = True
                                End If
                                If i > k And i < k + tmp And CheckB = False Then
                                    tmp2 = i - k
                                    vn1 = form1.non(j, vn)
                                    vn2 = form1.non(j, vn + 1)
                                    Est(ii) = Est(ii) + (vn1 + (vn2 - vn1) / (tmp / tmp2))
                                    CheckB = True
                                End If
                            Next
                        End If
                        If form1.model(j) = "GRM" Then
                            Dim Pk(10) As Single
                            ' Here Pk holds cumulative boundary probabilities. Pk(0) = 1 is set on
                            ' the first pass, and Math.Pow(Math.Exp(1), x) is e^x. The next loop
                            ' weights each category probability (a boundary difference, or the
                            ' last boundary itself) by its score ii1 − 1. Boundaries 1, 0.8 and
                            ' 0.3 give 0·0.2 + 1·0.5 + 2·0.3 = 1.1.
                            For ii1 As Integer = 1 To form1.cate(j) - 1
                                If ii1 = 1 Then Pk(0) = 1
                                Pk(ii1) = Math.Pow(Math.Exp(1), form1.D * form1.a(j, 1) * (i - form1.b(j, ii1))) / (1 + Math.Pow(Math.Exp(1), form1.D * form1.a(j, 1) * (i - form1.b(j, ii1))))
                            Next
                            For ii1 As Integer = 1 To form1.cate(j)
                                If ii1 = form1.cate(j) Then
                                    Est(ii) = Est(ii) + Pk(ii1 - 1) * (ii1 - 1)
                                Else
                                    Est(ii) = Est(ii) + (Pk(ii1 - 1) - Pk(ii1)) * (ii1 - 1)
                                End If
                            Next
                        End If
                        If form1.model(j).ToUpper = "RSM" Then
                            Dim LogitSum(10) As Single
                            Dim Pk(10) As Single
                            Dim Sumvalue As Single
                            Sumvalue = 0
                            form1.b(j, 0) = 0
                            For ii1 As Integer = 0 To form1.cate(j) - 1
                                If ii1 = 0 Then
                                    LogitSum(ii1) = 0
                                Else
                                    LogitSum(ii1) = form1.D * (i - form1.b(j, 1) - form1.c(j, ii1)) + LogitSum(ii1 - 1)
                                End If
                                Pk(ii1) = Math.Exp(LogitSum(ii1))
                                Sumvalue = Sumvalue + Pk(ii1)
                            Next
                            ' This sums k·P(k). Slot cate of Pk is never filled and stays 0 in the
                            ' fresh array, so it adds nothing, and the result is the expected
                            ' score with categories scored 0 … cate − 1.
                            For ii1 As Integer = 1 To form1.cate(j)
                                Est(ii) = Est(ii) + (Pk(ii1) / Sumvalue) * ii1
                            Next
                        End If
                        If form1.model(j) = "PCM" Then
                            Dim LogitSum(10) As Single
                            Dim Pk(10) As Single
                            Dim k As Integer
                            Dim Sumvalue As Single
                            Sumvalue = 0
                            form1.b(j, 0) = 0
                            For k = 0 To form1.cate(j) - 1
                                If k = 0 Then
                                    LogitSum(k) = 0
                                Else
                                    LogitSum(k) = form1.D * (i - (form1.b(j, k))) + LogitSum(k - 1)
                                End If
                                Pk(k) = Math.Exp(LogitSum(k))
                                Sumvalue = Sumvalue + Pk(k)
                            Next
                            For k = 1 To form1.cate(j)
                                ' Same expected-score sum as for RSM: slot cate is still 0, so
                                ' only categories 1 … cate − 1 add k·P(k).
                                Est(ii) = Est(ii) + (Pk(k) / Sumvalue) * k
                            Next
                        End If
                        If form1.model(j) = "GPCM" Then
                            Dim LogitSum(10) As Single
                            Dim Pk(10) As Single
                            Dim k As Integer
                            Dim Sumvalue As Single
                            Sumvalue = 0
                            form1.b(j, 0) = 0
                            For k = 0 To form1.cate(j) - 1
                                If k = 0 Then
                                    LogitSum(k) = 0
                                Else
                                    LogitSum(k) = form1.D * form1.a(j, 1) * (i - form1.b(j, k)) + LogitSum(k - 1)
                                End If
                                Pk(k) = Math.Exp(LogitSum(k))
                                Sumvalue = Sumvalue + Pk(k)
                            Next
                            For k = 1 To form1.cate(j)
                                Est(ii) = Est(ii) + (Pk(k) / Sumvalue) * k
                            Next
                        End If
                        ' NRM items add nothing to Est and only set this note. TotalCat above also
                        ' leaves them out, so the scale stays consistent.
                        If form1.model(j) = "NRM" Then
                            Label4.Text = "Items based on NRM do NOT contribute to computing TCC."
                        End If
                    Next
                Next

                For ii = 0 To 60
                    ' Dividing by TotalCat maps the expected total onto 0..1. With TotalCat = 5
                    ' and Est = 2.5, the point is plotted at y = 315 − 150 = 165.
                    Dim p1 As New PointF(40 + 8 * ii, 315 - 300 * (Est(ii) / TotalCat))
                    Points(ii) = p1
                Next
                ' If DrawCurve throws, the handler returns at once, and the TCC label and
                ' right-hand axis below are not drawn.
                Try
                    e.Graphics.DrawCurve(PenPRESET(11), Points)
                Catch ex As Exception
                    Exit Sub
                End Try
                e.Graphics.DrawString("TCC", font, Brushes.Gray, 525, 1)
                ' The right-hand axis at x = 520 is labelled from TotalCat down to 0 in tenths.
                ' TotalCat = 5 gives 5.0, 4.5, …, 0.0.
                e.Graphics.DrawLine(PenPRESET(11), 520, 15, 520, 325)
                For ii = 0 To 10
                    e.Graphics.DrawLine(PenPRESET(11), 520, (ii + 1) * 30 - 15, 525, (ii + 1) * 30 - 15)
                    Dim np As String
                    np = Format(TotalCat - ii * (TotalCat / 10), "0.0")
                    e.Graphics.DrawString(np, font, Brushes.Gray, 530, (ii + 1) * 30 - 21)
                Next

            End If
        End If
        'Plot for information
        If RadioButton2.Checked Then
            Dim tmp, tmp2 As Single
            Dim j As Integer
            ' Yscale starts at 0 and is raised to the largest information value of the selected
            ' item. Each curve is drawn as value / (Yscale + 0.1), so its peak stays just under
            ' the top line, and the left axis below is labelled from the same Yscale.
            Dim Yscale As Single
            If form1.model(itemNum).ToUpper = "1PLM" Then
                Dim Est(60) As Single
                j = -1
                For i As Single = -3 To 3 Step 0.1
                    j = j + 1
                    tmp = (Math.Exp(form1.D * (i - form1.b(itemNum, 1))) / (1 + Math.Exp(form1.D * (i - form1.b(itemNum, 1)))))
                    ' 1PLM information is D²·P·(1 − P). Its peak is at θ = b, where P = 0.5,
                    ' giving D²/4.
                    Est(j) = form1.D ^ 2 * tmp * (1 - tmp)
                    If Yscale < Est(j) Then Yscale = Est(j)
                Next
                For ii = 0 To 60
                    Dim p1 As New PointF(40 + 8 * ii, 315 - 300 * (Est(ii) / (Yscale + 0.1)))
                    Points(ii) = p1
                Next
                e.Graphics.DrawCurve(Pens.Blue, Points)

            End If

            ' Plot for 2PLM
            If form1.model(itemNum).ToUpper = "2PLM" Then
                Dim Est(60) As Single
                j = -1
                For i As Single = -3 To 3 Step 0.1
                    j = j + 1
                    tmp = (Math.Exp(form1.D * form1.a(itemNum, 1) * (i - form1.b(itemNum, 1))) / (1 + Math.Exp(form1.D * form1.a(itemNum, 1) * (i - form1.b(itemNum, 1)))))
                    ' 2PLM information is the 1PLM form multiplied by a², so doubling a quadruples
                    ' the peak.
                    Est(j) = form1.D ^ 2 * tmp * (1 - tmp) * form1.a(itemNum, 1) ^ 2
                    If Yscale < Est(j) Then Yscale = Est(j)
                Next
                For ii = 0 To 60
                    Dim p1 As New PointF(40 + 8 * ii, 315 - 300 * (Est(ii) / (Yscale + 0.1)))
                    Points(ii) = p1
                Next
                e.Graphics.DrawCurve(Pens.Blue, Points)

            End If

            ' Plot for 3PLM
            If form1.model(itemNum).ToUpper = "3PLM" Then
                Dim Est(60) As Single
                j = -1
                For i As Single = -3 To 3 Step 0.1
                    j = j + 1
                    tmp = (form1.c(itemNum, 1) + (1 - form1.c(itemNum, 1)) * (Math.Exp(form1.D * form1.a(itemNum, 1) * (i - form1.b(itemNum, 1))) / (1 + Math.Exp(form1.D * form1.a(itemNum, 1) * (i - form1.b(itemNum, 1))))))
                    tmp2 = (Math.Exp(form1.D * form1.a(itemNum, 1) * (i - form1.b(itemNum, 1))) / (1 + Math.Exp(form1.D * form1.a(itemNum, 1) * (i - form1.b(itemNum, 1)))))
                    ' tmp is the probability with the floor c and tmp2 the logistic without it.
                    ' Information is D²a²·P(1 − P)·(tmp2/tmp)². With c = 0 the ratio is 1 and this
                    ' equals the 2PLM value.
                    Est(j) = form1.D ^ 2 * tmp * (1 - tmp) * form1.a(itemNum, 1) ^ 2 * (tmp2 / tmp) ^ 2
                    If Yscale < Est(j) Then Yscale = Est(j)
                Next
                For ii = 0 To 60
                    Dim p1 As New PointF(40 + 8 * ii, 315 - 300 * (Est(ii) / (Yscale + 0.1)))
                    Points(ii) = p1
                Next
                e.Graphics.DrawCurve(Pens.Blue, Points)

            End If

            ' Plot for PCM
            If form1.model(itemNum) = "PCM" Then
                Dim LogitSum(10) As Single
                Dim Pk(10) As Single
                Dim k As Integer
                j = -1
                Dim Pk_t(form1.cate(itemNum) - 1, 60) As Single
                Dim SumI(11, 60) As Single
                Dim SumA(60) As Single
                Dim SumA_Suquare(60) As Single
                For t As Single = -3 To 3 Step 0.1
                    j = j + 1
                    Dim sum As Single = 0
                    form1.b(itemNum, 0) = 0
                    For k = 0 To form1.cate(itemNum) - 1
                        If k = 0 Then
                            LogitSum(k) = 0
                        Else
                            LogitSum(k) = form1.D * (t - form1.b(itemNum, k)) + LogitSum(k - 1)
                        End If
                        Pk(k) = Math.Exp(LogitSum(k))
                        sum = sum + Pk(k)
                    Next
                    ' Row 0 is stored outside the loop because the variance sums start at k = 1.
                    ' It is still needed to split the total among categories below.
                    Pk_t(0, j) = Pk(0) / sum
                    For k = 1 To form1.cate(itemNum) - 1
                        Pk_t(k, j) = Pk(k) / sum
                        SumA(j) = SumA(j) + (k ^ 2) * Pk_t(k, j)
                        SumA_Suquare(j) = SumA_Suquare(j) + k * Pk_t(k, j)
                    Next
                    ' This is D² times the score variance Σ k²P − (Σ k·P)². The k = 0 category
                    ' adds nothing to either sum, so the loop above starts at 1. For cate = 2 with
                    ' P(1) = 0.5 it gives D² × (0.5 − 0.25) = 0.25 D². Row cate of SumI
                    ' holds this total item curve, and rows 0 to cate − 1 get it split by category
                    ' probability below.
                    SumA_Suquare(j) = SumA_Suquare(j) ^ 2
                    SumI(form1.cate(itemNum), j) = (form1.D) ^ 2 * (SumA(j) - SumA_Suquare(j))
                    If SumI(form1.cate(itemNum), j) > Yscale Then Yscale = SumI(form1.cate(itemNum), j)
                Next
                ' k = cate draws the total itself, because the empty If branch leaves that row
                ' unchanged. Every other k draws total × P(k). Since the P(k) add to 1, the
                ' category curves add up to the total. Pens 1 … cate + 1 match the legend and the
                ' IIF entry.
                For k = 0 To form1.cate(itemNum)
                    j = -1
                    For t As Single = -3 To 3 Step 0.1
                        j = j + 1
                        If k = form1.cate(itemNum) Then
                        Else
                            SumI(k, j) = SumI(form1.cate(itemNum), j) * Pk_t(k, j)
                        End If
                        Dim p1 As New PointF(40 + 8 * j, 315 - 300 * (SumI(k, j) / (Yscale + 0.1)))
                        Points(j) = p1
                    Next
                    e.Graphics.DrawCurve(PenPRESET(k + 1), Points)
                Next

            End If

            ' Plot for GPCM
            If form1.model(itemNum) = "GPCM" Then
                Dim LogitSum(10) As Single
                Dim Pk(10) As Single
                Dim k As Integer
                j = -1
                Dim Pk_t(form1.cate(itemNum) - 1, 60) As Single
                Dim SumI(11, 60) As Single
                Dim SumA(60) As Single
                Dim SumA_Suquare(60) As Single
                For t As Single = -3 To 3 Step 0.1
                    j = j + 1
                    Dim sum As Single = 0
                    form1.b(itemNum, 0) = 0
                    For k = 0 To form1.cate(itemNum) - 1
                        If k = 0 Then
                            LogitSum(k) = 0
                        Else
                            LogitSum(k) = form1.D * form1.a(itemNum, 1) * (t - form1.b(itemNum, k)) + LogitSum(k - 1)
                        End If
                        Pk(k) = Math.Exp(LogitSum(k))
                        sum = sum + Pk(k)
                    Next
                    Pk_t(0, j) = Pk(0) / sum
                    For k = 1 To form1.cate(itemNum) - 1
                        Pk_t(k, j) = Pk(k) / sum
                        SumA(j) = SumA(j) + (k ^ 2) * Pk_t(k, j)
                        SumA_Suquare(j) = SumA_Suquare(j) + k * Pk_t(k, j)
                    Next
                    SumA_Suquare(j) = SumA_Suquare(j) ^ 2
                    ' Same as PCM but scaled by a², so a = 1 reproduces the PCM curve.
                    SumI(form1.cate(itemNum), j) = ((form1.D) ^ 2 * (form1.a(itemNum, 1)) ^ 2) * (SumA(j) - SumA_Suquare(j))
                    If SumI(form1.cate(itemNum), j) > Yscale Then Yscale = SumI(form1.cate(itemNum), j)
                Next
                For k = 0 To form1.cate(itemNum)
                    j = -1
                    For t As Single = -3 To 3 Step 0.1
                        j = j + 1
                        If k = form1.cate(itemNum) Then
                        Else
                            SumI(k, j) = SumI(form1.cate(itemNum), j) * Pk_t(k, j)
                        End If
                        Dim p1 As New PointF(40 + 8 * j, 315 - 300 * (SumI(k, j) / (Yscale + 0.1)))
                        Points(j) = p1
                    Next
                    e.Graphics.DrawCurve(PenPRESET(k + 1), Points)
                Next
            End If

            ' Plot for RSM
            If form1.model(itemNum) = "RSM" Then
                Dim LogitSum(10) As Single
                Dim Pk(10) As Single
                Dim k As Integer
                Dim SumI(11, 60) As Single
                Dim SumA(60) As Single
                Dim SumA_Suquare(60) As Single
                j = -1
                Dim Pk_t(form1.cate(itemNum) - 1, 60) As Single
                For t As Single = -3 To 3 Step 0.1
                    j = j + 1
                    Dim sum As Single = 0
                    form1.b(itemNum, 0) = 0
                    For k = 0 To form1.cate(itemNum) - 1
                        If k = 0 Then
                            LogitSum(k) = 0
                        Else
                            LogitSum(k) = form1.D * (t - form1.b(itemNum, 1) - form1.c(itemNum, k)) + LogitSum(k - 1)
                        End If
                        Pk(k) = Math.Exp(LogitSum(k))
                        sum = sum + Pk(k)
                    Next
                    ' Unlike PCM and GPCM, this loop starts at k = 0. That term adds 0 to both
                    ' sums, so the variance is the same.
                    For k = 0 To form1.cate(itemNum) - 1
                        Pk_t(k, j) = Pk(k) / sum
                        SumA(j) = SumA(j) + (k ^ 2) * Pk_t(k, j)
                        SumA_Suquare(j) = SumA_Suquare(j) + k * Pk_t(k, j)
                    Next
                    SumA_Suquare(j) = SumA_Suquare(j) ^ 2
                    SumI(form1.cate(itemNum), j) = (form1.D) ^ 2 * (SumA(j) - SumA_Suquare(j))
                    If SumI(form1.cate(itemNum), j) > Yscale Then Yscale = SumI(form1.cate(itemNum), j)
                Next
                For k = 0 To form1.cate(itemNum)
                    j = -1
                    For t As Single = -3 To 3 Step 0.1
                        j = j + 1
                        If k = form1.cate(itemNum) Then
                        Else
                            SumI(k, j) = SumI(form1.cate(itemNum), j) * Pk_t(k, j)
                        End If
                        Dim p1 As New PointF(40 + 8 * j, 315 - 300 * (SumI(k, j) / (Yscale + 0.1)))
                        Points(j) = p1
                    Next
                    e.Graphics.DrawCurve(PenPRESET(k + 1), Points)
                Next

            End If

            ' Plot for NRM
            If form1.model(itemNum) = "NRM" Then
                ' NRM and GRM reset Yscale explicitly. The other branches rely on its starting
                ' value of 0.
                Yscale = 0
                j = -1
                Dim Pk(form1.cate(itemNum), 60) As Single
                Dim ExpSum(60) As Single
                Dim m(form1.cate(itemNum)) As Single
                Dim SumI(11, 60) As Single
                Dim k As Integer
                Dim SumA As Single
                For t As Single = -3 To 3 Step 0.1
                    j = j + 1
                    form1.b(itemNum, 0) = 0
                    ' m collects, for each category, the slope dP_k/dθ = P_k·(a_k − Σ a_h·P_h),
                    ' built term by term below. It must be cleared for each θ because +=
                    ' accumulates into it.
                    System.Array.Clear(m, 0, form1.cate(itemNum) + 1)
                    SumA = 0
                    For k = 1 To form1.cate(itemNum)
                        Pk(k, j) = Math.Exp(form1.b(itemNum, k) + (form1.a(itemNum, k) * t))
                        ExpSum(j) = ExpSum(j) + Pk(k, j)
                    Next

                    For k = 1 To form1.cate(itemNum)
                        Pk(k, j) = Pk(k, j) / ExpSum(j)
                    Next
                    ' The k = k1 term is a_k·P_k·(1 − P_k), and each other term is −a_k1·P_k·P_k1.
                    ' All three inner branches compute that same product with its factors in a
                    ' different order.
                    For k = 1 To form1.cate(itemNum)
                        For k1 As Integer = 1 To form1.cate(itemNum)
                            If k = k1 Then
                                m(k) += form1.a(itemNum, k) * Pk(k, j) * (1 - Pk(k, j))
                            Else
                                If k1 <= 2 Then
                                    If k = 2 And k1 = 1 Then
                                        m(k) += form1.a(itemNum, k1) * (-Pk(k, j)) * Pk(k1, j)
                                    Else
                                        m(k) += form1.a(itemNum, k1) * (-Pk(k1, j)) * Pk(k, j)
                                    End If
                                Else
                                    m(k) += form1.a(itemNum, k1) * (-Pk(k, j)) * Pk(k1, j)
                                End If
                            End If
                        Next
                    Next
                    ' SumA = Σ a_k·m(k) is the variance of the slopes under the category
                    ' probabilities, which is the item's information. With a = (0, 1) and P =
                    ' (0.5, 0.5), m = (−0.25, 0.25) and SumA = 0.25.
                    For k = 1 To form1.cate(itemNum)
                        SumA = SumA + m(k) * form1.a(itemNum, k)
                    Next
                    ' The total goes in row cate + 1 and the category shares in rows 1 … cate.
                    ' With SumI dimensioned (11, 60), this branch handles at most 10 categories.
                    SumI(form1.cate(itemNum) + 1, j) = SumA
                    If SumA > Yscale Then Yscale = SumA
                    For k = 1 To form1.cate(itemNum)
                        SumI(k, j) = SumA * Pk(k, j)
                    Next
                Next
                ' Rows 1 … cate + 1 are drawn with the pen of the same number, so the total uses
                ' pen cate + 1, as in the IIF legend.
                For k = 1 To form1.cate(itemNum) + 1
                    j = -1
                    For t As Single = -3 To 3 Step 0.1
                        j = j + 1
                        Dim p1 As New PointF(40 + 8 * j, 315 - 300 * (SumI(k, j) / (Yscale + 0.1)))
                        Points(j) = p1
                    Next
                    e.Graphics.DrawCurve(PenPRESET(k), Points)
                Next
            End If

            ' Plot for GRM
            If form1.model(itemNum) = "GRM" Then
                Yscale = 0
                Dim m(101) As Single
                Dim Ad(11) As Single
                Dim SumI(12, 60) As Single
                Dim k As Integer
                Dim SumA As Single
                j = -1
                Dim Pk_t(form1.cate(itemNum) - 1, 60) As Single
                For t As Single = -3 To 3 Step 0.1
                    ' Clearing 12 entries resets indices 0 … 11, which covers every index the
                    ' loops below touch.
                    System.Array.Clear(m, 0, 12)
                    System.Array.Clear(Ad, 0, 12)
                    j = j + 1
                    SumA = 0
                    form1.b(itemNum, 0) = 0
                    ' m(cate) = 0 closes the boundary list, so m(k + 1) exists for the top
                    ' category in the information loop.
                    m(form1.cate(itemNum)) = 0
                    For k = 0 To form1.cate(itemNum) - 1
                        If k = 0 Then
                            m(k) = 1
                        Else
                            m(k) = 1 / (1 + Math.Exp(-form1.D * form1.a(itemNum, 1) * (t - form1.b(itemNum, k))))
                            ' Category probabilities are boundary differences, as in the
                            ' probability view. They are needed later to split the total
                            ' information.
                            Pk_t(k - 1, j) = m(k - 1) - m(k)
                        End If
                        If k = form1.cate(itemNum) - 1 Then Pk_t(k, j) = m(k)
                    Next

                    For k = 0 To form1.cate(itemNum) - 1

                        ' Ad(k) = (m′(k) − m′(k + 1))² / (m(k) − m(k + 1)), the squared slope of
                        ' category k's probability divided by that probability, where m′ =
                        ' D·a·m·(1 − m). m(0) = 1 and m(cate) = 0 both have zero slope. SumA over
                        ' all categories is the item's information.
                        Ad(k) = (form1.D * form1.a(itemNum, 1) * m(k) * (1 - m(k)) - form1.D * form1.a(itemNum, 1) * m(k + 1) * (1 - m(k + 1))) ^ 2 / (m(k) - m(k + 1))
                        SumA = SumA + Ad(k)
                    Next
                    For k = 0 To form1.cate(itemNum) - 1

                        SumI(k, j) = SumA * Pk_t(k, j)
                    Next
                    SumI(form1.cate(itemNum), j) = SumA
                    If SumI(form1.cate(itemNum), j) > Yscale Then Yscale = SumI(form1.cate(itemNum), j)
                Next
                For k = 0 To form1.cate(itemNum)
                    System.Array.Clear(Points, 0, 61)
                    j = -1
                    For t As Single = -3 To 3 Step 0.1
                        j = j + 1
                        ' Anything not strictly above the baseline fails this test and is pinned
                        ' to y = 315. That includes zero, negative values and NaN, which comes
                        ' from 0/0 when two boundaries are equal.
                        If 315 - 300 * (SumI(k, j) / (Yscale + 0.1)) < 315 Then
                            Dim p1 As New PointF(40 + 8 * j, 315 - 300 * (SumI(k, j) / (Yscale + 0.1)))
                            Points(j) = p1
                        Else
                            Dim p1 As New PointF(40 + 8 * j, 315)
                            Points(j) = p1
                        End If

                    Next
                    e.Graphics.DrawCurve(PenPRESET(k + 1), Points)
                Next
            End If
            ' The left axis runs from Yscale + 0.1 at the top down to 0 in ten steps, with two
            ' decimals. Yscale = 0.9 gives 1.00, 0.90, …, 0.00.
            e.Graphics.DrawString("I(θ)", font, Brushes.Black, 10, 1)
            e.Graphics.DrawLine(Pens.Black, 40, 15, 40, 325)
            For i = 0 To 10
                e.Graphics.DrawLine(PenPRESET(1), 35, (i + 1) * 30 - 15, 40, (i + 1) * 30 - 15)
                Dim np As String
                np = Format(Yscale + 0.1 - i * ((Yscale + 0.1) / 10), "0.00")
                e.Graphics.DrawString(np, font, Brushes.Black, 13, (i + 1) * 30 - 21)
            Next
            'plot the TIF
            If CheckBox1.Checked Then
                ' SumC adds each item's information at every θ using the same formulas as the
                ' single-item branches. NON items have no branch here and NRM items have an empty
                ' one, so neither adds anything. Yscale2 is a separate maximum, so the TIF gets
                ' its own right-hand axis.
                Dim Yscale2 As Single
                Dim SumC(60) As Single
                j = -1
                For t As Single = -3 To 3 Step 0.1
                    j = j + 1
                    For i = 1 To form1.m
                        If form1.model(i).ToUpper = "1PLM" Then
                            tmp = (Math.Exp(form1.D * (t - form1.b(i, 1))) / (1 + Math.Exp(form1.D * (t - form1.b(i, 1)))))
                            SumC(j) = SumC(j) + form1.D ^ 2 * tmp * (1 - tmp)
                        End If
                        If form1.model(i).ToUpper = "2PLM" Then
                            tmp = (Math.Exp(form1.D * form1.a(i, 1) * (t - form1.b(i, 1))) / (1 + Math.Exp(form1.D * form1.a(i, 1) * (t - form1.b(i, 1)))))
                            SumC(j) = SumC(j) + form1.D ^ 2 * tmp * (1 - tmp) * form1.a(i, 1) ^ 2
                        End If
                        If form1.model(i).ToUpper = "3PLM" Then
                            tmp = (form1.c(i, 1) + (1 - form1.c(i, 1)) * (Math.Exp(form1.D * form1.a(i, 1) * (t - form1.b(i, 1))) / (1 + Math.Exp(form1.D * form1.a(i, 1) * (t - form1.b(i, 1))))))
                            tmp2 = (Math.Exp(form1.D * form1.a(i, 1) * (t - form1.b(i, 1))) / (1 + Math.Exp(form1.D * form1.a(i, 1) * (t - form1.b(i, 1)))))
                            SumC(j) = SumC(j) + form1.D ^ 2 * tmp * (1 - tmp) * form1.a(i, 1) ^ 2 * (tmp2 / tmp) ^ 2
                        End If
                        If form1.model(i) = "PCM" Then
                            Dim LogitSum(10) As Single
                            Dim Pk(10) As Single
                            Dim k As Integer
                            ' These work arrays are allocated again for each item and θ sample,
                            ' and only column j is used.
                            Dim Pk_t(form1.cate(i) - 1, 60) As Single
                            Dim SumA(60) As Single
                            Dim SumA_Suquare(60) As Single
                            Dim sum As Single = 0
                            form1.b(i, 0) = 0
                            For k = 0 To form1.cate(i) - 1
                                If k = 0 Then
                                    LogitSum(k) = 0
                                Else
                                    LogitSum(k) = form1.D * (t - form1.b(i, k)) + LogitSum(k - 1)
                                End If
                                Pk(k) = Math.Exp(LogitSum(k))
                                sum = sum + Pk(k)
                            Next
                            Pk_t(0, j) = Pk(0) / sum
                            For k = 1 To form1.cate(i) - 1
                                Pk_t(k, j) = Pk(k) / sum
                                SumA(j) = SumA(j) + (k ^ 2) * Pk_t(k, j)
                                SumA_Suquare(j) = SumA_Suquare(j) + k * Pk_t(k, j)
                            Next
                            SumA_Suquare(j) = SumA_Suquare(j) ^ 2
                            SumC(j) = SumC(j) + (form1.D) ^ 2 * (SumA(j) - SumA_Suquare(j))
                        End If
                        If form1.model(i) = "GPCM" Then
                            Dim LogitSum(10) As Single
                            Dim Pk(10) As Single
                            Dim k As Integer
                            Dim Pk_t(form1.cate(i) - 1, 60) As Single
                            Dim SumA(60) As Single
                            Dim SumA_Suquare(60) As Single
                            Dim sum As Single = 0
                            form1.b(i, 0) = 0
                            For k = 0 To form1.cate(i) - 1
                                If k = 0 Then
                                    LogitSum(k) = 0
                                Else
                                    LogitSum(k) = form1.D * form1.a(i, 1) * (t - form1.b(i, k)) + LogitSum(k - 1)
                                End If
                                Pk(k) = Math.Exp(LogitSum(k))
                                sum = sum + Pk(k)
                            Next
                            Pk_t(0, j) = Pk(0) / sum
                            For k = 1 To form1.cate(i) - 1
                                Pk_t(k, j) = Pk(k) / sum
                                SumA(j) = SumA(j) + (k ^ 2) * Pk_t(k, j)
                                SumA_Suquare(j) = SumA_Suquare(j) + k * Pk_t(k, j)
                            Next
                            SumA_Suquare(j) = SumA_Suquare(j) ^ 2
                            SumC(j) = SumC(j) + (form1.D) ^ 2 * (form1.a(i, 1)) ^ 2 * (SumA(j) - SumA_Suquare(j))
                        End If
                        If form1.model(i) = "GRM" Then
                            Dim m(10) As Single
                            Dim Ak(10) As Single
                            Dim SumAk As Single
                            Dim k As Integer
                            form1.b(i, 0) = 0
                            ' m is dimensioned 10 here, so an item can have at most 10 categories
                            ' in this branch, because m(cate) must exist.
                            m(form1.cate(i)) = 0
                            SumAk = 0
                            For k = 0 To form1.cate(i) - 1
                                If k = 0 Then
                                    m(k) = 1
                                Else
                                    m(k) = 1 / (1 + Math.Exp(-form1.D * form1.a(i, 1) * (t - form1.b(i, k))))
                                End If
                            Next
                            For k = 0 To form1.cate(i) - 1
                                Ak(k) = (form1.D * form1.a(i, 1) * m(k) * (1 - m(k)) - form1.D * form1.a(i, 1) * m(k + 1) * (1 - m(k + 1))) ^ 2 / (m(k) - m(k + 1))
                                SumAk = SumAk + Ak(k)
                            Next
                            SumC(j) = SumC(j) + SumAk
                        End If

                        If form1.model(i) = "RSM" Then
                            Dim LogitSum(10) As Single
                            Dim Pk(10) As Single
                            Dim k As Integer
                            Dim SumA(60) As Single
                            Dim SumA_Suquare(60) As Single
                            Dim Pk_t(form1.cate(i) - 1, 60) As Single
                            Dim sum As Single = 0
                            form1.b(i, 0) = 0
                            For k = 0 To form1.cate(i) - 1
                                If k = 0 Then
                                    LogitSum(k) = 0
                                Else
                                    LogitSum(k) = form1.D * (t - form1.b(i, 1) - form1.c(i, k)) + LogitSum(k - 1)
                                End If
                                Pk(k) = Math.Exp(LogitSum(k))
                                sum = sum + Pk(k)
                            Next
                            For k = 0 To form1.cate(i) - 1
                                Pk_t(k, j) = Pk(k) / sum
                                SumA(j) = SumA(j) + (k ^ 2) * Pk_t(k, j)
                                SumA_Suquare(j) = SumA_Suquare(j) + k * Pk_t(k, j)
                            Next
                            SumA_Suquare(j) = SumA_Suquare(j) ^ 2
                            SumC(j) = SumC(j) + (form1.D) ^ 2 * (SumA(j) - SumA_Suquare(j))
                        End If
                        If form1.model(i) = "NRM" Then
                        End If
                    Next
                    If SumC(j) > Yscale2 Then Yscale2 = SumC(j)
                Next

                For ii = 0 To 60
                    Dim p1 As New PointF(40 + 8 * ii, 315 - 300 * (SumC(ii) / (Yscale2 + 0.1)))
                    Points(ii) = p1
                Next
                ' If DrawCurve throws, the handler returns and the TIF label and axis below are
                ' skipped.
                Try
                    e.Graphics.DrawCurve(PenPRESET(11), Points)
                Catch ex As Exception
                    Exit Sub
                End Try
                e.Graphics.DrawString("TIF", font, Brushes.Gray, 525, 1)
                ' The right-hand TIF axis is labelled from Yscale2 + 0.1 down to 0, matching the
                ' scale of the TIF curve just drawn.
                e.Graphics.DrawLine(PenPRESET(11), 520, 15, 520, 325)
                For ii = 0 To 10
                    e.Graphics.DrawLine(PenPRESET(11), 520, (ii + 1) * 30 - 15, 525, (ii + 1) * 30 - 15)
                    Dim np As String
                    np = Format(Yscale2 + 0.1 - ii * ((Yscale2 + 0.1) / 10), "0.00")
                    e.Graphics.DrawString(np, font, Brushes.Gray, 530, (ii + 1) * 30 - 21)
                Next
            End If

        End If
    End Sub
End Class
