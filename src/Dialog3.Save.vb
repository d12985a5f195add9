' Draws a chart of one item, chosen by NumericUpDown1, into a 617 by 350 bitmap and lets the user
' save it as a GIF. With RadioButton1 it plots the item's response curve, or one curve per
' category, and with CheckBox1 it also plots the summed expected score of all form1 items against
' a right-hand axis. With RadioButton2 it plots information curves instead, and with CheckBox1 it
' adds the summed information of the items. All item data comes from form1's shared arrays (model,
' cate, a, b, c, non, D and the item count m), and several branches write 0 into form1.b(item, 0)
' as they go. Each curve is sampled from proficiency −3 to 3 in 0.1 steps into the point array p,
' which the next curve then reuses, and the save dialog opens only after all drawing is done.
Partial Public Class Dialog3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the whole picture off screen in bmp1 and then asks for a file name, so nothing here
    ''' touches the dialog's visible controls except the Label4 message for NRM items. Three paths
    ''' leave before the save dialog: a NON item in information mode, and a DrawCurve failure in
    ''' either summed curve.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim dp As Drawing.Graphics
        Dim k, m, TotalCat As Integer

        ' The size fits the fixed layout used below: plot from x 40 to 520, right-hand axis at 520
        ' with labels at 530, and legend boxes from x 560 to 596.
        Dim bmp1 As New System.Drawing.Bitmap(617, 350)
        dp = System.Drawing.Graphics.FromImage(bmp1)

        ' The Clear call further down repaints the whole bitmap white anyway, so this fill only
        ' matters up to that point.
        dp.FillRectangle(Brushes.White, 1, 1, 617, 350)
        TotalCat = 0

        ' TotalCat counts the score points of the whole test: cate - 1 per item, 1 per NON item and
        ' none per NRM item. Items with 2, 2 and 4 categories give TotalCat = 5. It is the top of the
        ' TCC scale.
        For k = 1 To form1.m
            If form1.model(k) = "NRM" Then Continue For
            For m = 2 To If(form1.model(k) = "NON", 2, form1.cate(k))
                TotalCat = TotalCat + 1
            Next m
        Next k
        ' A test of NRM items alone has no score points; a scale of 1 keeps its TCC at 0.
        If TotalCat = 0 Then TotalCat = 1

        'antialiasing
        dp.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        ' Information mode has no curve for NON items, so the click ends here with nothing drawn
        ' and no save dialog. NumericUpDown1.Value is a Decimal and is converted to an index into
        ' form1.model.
        If RadioButton2.Checked = True And form1.model(NumericUpDown1.Value) = "NON" Then Exit Sub
        Dim pcn, a1, th As Integer
        Dim x1, y1, yy As Single

        Dim arayTcc() As Single

        Dim pcn1, pcn3, m1, m2 As Integer
        Dim th1, rh, p_total1, p_total2, cc As Single

        Dim p_0, p_1 As Single
        Dim X, d_X As Single
        Dim pn(), pn1(), pn2() As Single
        Dim areasm, areasm1 As Single
        Dim mm As Single
        Dim ss As Integer
        Dim ss1, probo, proba, pj As Single
        Dim hit As Boolean
        Dim r As String

        'plot area
        Dim p() As System.Drawing.PointF = New System.Drawing.PointF(60) {}

        dp.Clear(Color.White)
        ' itemNum is the form-level field that every per-item branch below uses to index form1's
        ' arrays.
        itemNum = NumericUpDown1.Value

        'x-achis
        dp.DrawLine(Pens.Black, 35, 315, 520, 315)

        ' Ticks are 40 px apart, which is 5 sample points or 0.5 proficiency. pcn = 6 puts a tick
        ' at x 280, proficiency 0.
        For pcn = 1 To 12
            ' This is an evenness test. Even pcn gets a 10 px tick at whole proficiency values,
            ' and odd pcn gets a 5 px tick at the halves.
            If pcn / 2 = CInt(pcn / 2) Then
                dp.DrawLine(Pens.Black, pcn * 40 + 40, 315, pcn * 40 + 40, 325)
            Else
                dp.DrawLine(Pens.Black, pcn * 40 + 40, 315, pcn * 40 + 40, 320)
            End If
        Next pcn

        ' These labels sit over the ticks at 80, 160, … 520. The characteristic-curve branch draws
        ' the same texts again at the same spots.
        dp.DrawString("Proficiency", font, Brushes.Black, 255, 333)
        dp.DrawString("3", font, Brushes.Black, 516, 325)
        dp.DrawString("2", font, Brushes.Black, 436, 325)
        dp.DrawString("1", font, Brushes.Black, 356, 325)
        dp.DrawString("0", font, Brushes.Black, 276, 325)
        dp.DrawString("-1", font, Brushes.Black, 193, 325)
        dp.DrawString("-2", font, Brushes.Black, 113, 325)
        dp.DrawString("-3", font, Brushes.Black, 33, 325)


        'polytomous
        a1 = 140

        ' The legend is drawn only for items with more than two categories that are not NON.
        ' Entries are 15 px apart, with th centring the block near y 140. For cate = 4, th = 112,
        ' the entries sit at 127, 142, 157 and 172, and the box spans y 117 to 181. a1 is left at
        ' the last entry's y, and the TCC, IIF and TIF boxes below are placed from it; without a
        ' legend a1 stays 140.
        If form1.cate(itemNum) > 2 And form1.model(itemNum).ToUpper <> "NON" Then
            th = 140 - (7 * form1.cate(itemNum))

            For pcn = 1 To form1.cate(itemNum)
                a1 = (pcn * 15) + th
                dp.DrawLine(PenPRESET(pcn), 565, a1, 585, a1)
                ' NRM categories are labelled A, B, C, … through ChrW(pcn + 64), while scored
                ' models show the scores 0 to cate − 1.
                If form1.model(itemNum).ToUpper = "NRM" Then
                    dp.DrawString(ChrW(pcn + 64), font, Brushes.Black, 585, a1 - 7)
                Else
                    dp.DrawString(pcn - 1, font, Brushes.Black, 585, a1 - 7)
                End If
            Next pcn
            dp.DrawRectangle(Pens.Black, 560, th + 5, 36, (form1.cate(itemNum) * 15) + 4)
        End If

        'polytomous

        If CheckBox1.Checked = True And RadioButton1.Checked = True Then
            ' The TCC key sits just under the category legend, 15 px below its last entry.
            dp.DrawString("TCC", font, Brushes.Gray, 565, a1 + 15)
            dp.DrawLine(Pens.Gray, 565, a1 + 30, 590, a1 + 30)
            dp.DrawRectangle(Pens.Gray, 560, a1 + 13, 36, 24)
        End If

        If RadioButton2.Checked = True Then
            ' The IIF key uses the pen one past the last category. That matches the information
            ' branches, which draw the total curve with PenPRESET(cate + 1) after the per-category
            ' curves.
            If form1.cate(itemNum) > 2 Then
                dp.DrawString("  IIF", font, Brushes.Gray, 565, a1 + 15)
                dp.DrawLine(PenPRESET((form1.cate(itemNum)) + 1), 565, a1 + 30, 590, a1 + 30)
                dp.DrawRectangle(Pens.Gray, 560, a1 + 13, 36, 24)
            End If
            If CheckBox1.Checked = True Then
                ' The TIF key goes 26 px below the IIF slot, so both keys fit when an item has
                ' more than two categories.
                dp.DrawString(" TIF", font, Brushes.Gray, 565, a1 + 41)
                dp.DrawLine(Pens.Gray, 565, a1 + 58, 590, a1 + 58)
                dp.DrawRectangle(Pens.Gray, 560, a1 + 41, 36, 24)
            End If
        End If



        '-------TEST CHARACTERISTIC CURVE----
        If RadioButton1.Checked = True Then

            '-------PROBABILITY
            'y-achis
            dp.DrawString("Prob.", font, Brushes.Black, 10, 1)
            ' The axis runs from y 15 to 325. Tick pcn sits at y = 30·pcn − 15 with label 1.1 −
            ' 0.1·pcn, so pcn = 1 is 1.0 at y 15 and pcn = 11 is 0.0 at y 315. This matches the
            ' plot mapping y = 315 − 300·value.
            dp.DrawLine(Pens.Black, 40, 15, 40, 325)

            For pcn = 1 To 11
                dp.DrawLine(Pens.Black, 35, pcn * 30 - 15, 40, pcn * 30 - 15)
                r = Format(1.1 - pcn * 0.1, "0.0")
                dp.DrawString(r, font, Brushes.Black, 15, pcn * 30 - 21)
            Next pcn

            'x-achis
            dp.DrawString("Proficiency", font, Brushes.Black, 255, 333)
            dp.DrawString("3", font, Brushes.Black, 516, 325)
            dp.DrawString("2", font, Brushes.Black, 436, 325)
            dp.DrawString("1", font, Brushes.Black, 356, 325)
            dp.DrawString("0", font, Brushes.Black, 276, 325)
            dp.DrawString("-1", font, Brushes.Black, 193, 325)
            dp.DrawString("-2", font, Brushes.Black, 113, 325)
            dp.DrawString("-3", font, Brushes.Black, 33, 325)


            ' The dichotomous and NON tests compare in upper case. The polytomous tests below
            ' (GRM, RSM, PCM, GPCM, NRM) compare the stored string exactly.
            If form1.model(itemNum).ToUpper = "1PLM" Then
                'DICH. ITEM CHARAC. (1PL)
                pcn = -1 : x1 = -3
                Do
                    pcn = pcn + 1
                    ' Logistic in D·(x − b). At x = b the value is 0.5, which plots at pixel y 315
                    ' − 150 = 165.
                    y1 = (Math.Exp(form1.D * (x1 - form1.b(itemNum, 1))) / (1 + Math.Exp(form1.D * (x1 - form1.b(itemNum, 1)))))
                    ' Probability 1 maps to y 15 and 0 to y 315, the same span as the left axis
                    ' ticks.
                    p(pcn) = New PointF(40 + (8 * pcn), 315 - (300 * (y1)))
                    x1 = x1 + 0.1F
                Loop Until x1 > 3
                ' DrawCurve passes a cardinal spline through all points of p, so every slot has to
                ' hold a point from this loop.
                dp.DrawCurve(Pens.Blue, p)
            End If

            If form1.model(itemNum).ToUpper = "2PLM" Then
                'DICH. ITEM CHARAC. (2PL)
                pcn = -1 : x1 = -3
                Do
                    pcn = pcn + 1
                    ' Same logistic as 1PLM, but form1.a(itemNum, 1) multiplies the exponent and
                    ' sets the steepness.
                    y1 = (Math.Exp(form1.D * form1.a(itemNum, 1) * (x1 - form1.b(itemNum, 1))) / (1 + Math.Exp(form1.D * form1.a(itemNum, 1) * (x1 - form1.b(itemNum, 1)))))
                    p(pcn) = New PointF(40 + (8 * pcn), 315 - (300 * (y1)))
                    x1 = x1 + 0.1F
                Loop Until x1 > 3
                dp.DrawCurve(Pens.Blue, p)

            End If

            If form1.model(itemNum).ToUpper = "3PLM" Then
                'DICH. ITEM CHARAC. (3PL)
                pcn = -1 : x1 = -3
                Do
                    pcn = pcn + 1
                    ' The logistic is lifted by c: yy = c + (1 − c)·logistic. With c = 0.2 at x =
                    ' b, yy = 0.2 + 0.8·0.5 = 0.6, which plots at y 135, and the curve never drops
                    ' below c.
                    yy = form1.c(itemNum, 1) + (1 - form1.c(itemNum, 1)) * (Math.Exp(form1.D * form1.a(itemNum, 1) * (x1 - form1.b(itemNum, 1))) / (1 + Math.Exp(form1.D * form1.a(itemNum, 1) * (x1 - form1.b(itemNum, 1)))))
                    p(pcn) = New PointF(40 + (8 * pcn), 315 - (300 * (yy)))
                    x1 = x1 + 0.1F
                Loop Until x1 > 3
                dp.DrawCurve(Pens.Blue, p)
            End If

            If form1.model(itemNum).ToUpper = "NON" Then

                ' NON items are drawn piecewise-linear through form1.non(itemNum, 1..cate), placed
                ' at cate evenly spaced knots across −3..3 with spacing mm. For cate = 4, mm = 2
                ' and the knots are −3, −1, 1 and 3.
                mm = (6 / (form1.cate(itemNum) - 1))
                pcn = -1 : X = -3
                Do
                    pcn = pcn + 1
                    m1 = 0 : ss1 = 0
                    ' m1 counts knots from 1 and is capped at cate. A point exactly on a knot
                    ' takes that knot's value; a point strictly inside a gap interpolates from
                    ' that knot's value toward the next. For mm = 2 and X = −2.5 the first gap
                    ' matches with ss1 = 0.5, so yy = non1 + (non2 − non1)·0.25. If no test
                    ' matches, yy keeps its previous value.
                    For d_X = -3 To 3 Step mm
                        m1 = m1 + 1
                        If m1 >= form1.cate(itemNum) Then m1 = form1.cate(itemNum)
                        If X = d_X Then yy = form1.non(itemNum, m1)
                        If X > d_X And X < d_X + mm Then
                            ss1 = X - d_X
                            probo = form1.non(itemNum, m1)
                            proba = form1.non(itemNum, m1 + 1)
                            yy = probo + ((proba - probo) / (mm / ss1))
                        End If
                    Next d_X
                    p(pcn) = New PointF(40 + (8 * pcn), 315 - (300 * (yy)))
                    X = X + 0.1F
                Loop Until X > 3
                dp.DrawCurve(Pens.Blue, p)

            End If

            ' Category curves come from cumulative logistic curves. pk(0) = 1 and pk(ss) is the
            ' logistic at threshold b(itemNum, ss). Category ss − 1 gets pk(ss − 1) − pk(ss), and
            ' the top category gets pk(cate − 1). With cate = 3 and pk = 1, 0.7, 0.2, the
            ' probabilities are 0.3, 0.5 and 0.2, which sum to 1.
            If form1.model(itemNum) = "GRM" Then

                ' pk holds indices 0 to 10, which limits this branch to at most 11 categories.
                Dim pk(10) As Single
                'Poly. ITEM CHARAC. (GRM)
                pcn = -1 : X = -3
                ' pk1 holds one row per category and one column per sample point. It is filled for
                ' every x first and only drawn afterwards, one curve per category.
                Dim pk1(form1.cate(itemNum) - 1, 60) As Single
                Do
                    ' form1.b(itemNum, 0) is set to 0 in form1's array itself, so the change is
                    ' visible outside this dialog.
                    pcn = pcn + 1 : cc = 0 : form1.b(itemNum, 0) = 0
                    For ss = 0 To form1.cate(itemNum) - 1

                        If ss = 0 Then
                            pk(ss) = 1
                        Else
                            pk(ss) = (1 / (1 + Math.Exp(-form1.D * form1.a(itemNum, 1) * (X - form1.b(itemNum, ss)))))
                            pk1(ss - 1, pcn) = pk(ss - 1) - pk(ss)
                        End If
                        ' The top category has no higher curve to subtract, so its probability is
                        ' the last cumulative value itself.
                        If ss = form1.cate(itemNum) - 1 Then pk1(ss, pcn) = pk(ss)
                    Next ss
                    X = X + 0.1F

                    '---P******(true function)
                Loop Until X > 3
                ' Each category gets PenPRESET(m), the same pen as its legend line, and p is fully
                ' rewritten before each DrawCurve.
                For m = 1 To form1.cate(itemNum)
                    pcn = -1 : X = -3
                    Do
                        pcn = pcn + 1
                        p(pcn) = New PointF(40 + (8 * pcn), 315 - (300 * (pk1(m - 1, pcn))))
                        X = X + 0.1F
                    Loop Until X > 3
                    dp.DrawCurve(PenPRESET(m), p)
                Next m
            End If

            ' The category numerators are exp of running sums of D·(X − b(itemNum, 1) − c(itemNum,
            ' s)), with category 0's sum fixed at 0 (numerator 1). cc collects their total, so
            ' dividing by it makes the probabilities sum to 1. With cate = 2 and X = b +
            ' c(itemNum, 1), both numerators are 1 and each category gets 0.5.
            If form1.model(itemNum) = "RSM" Then
                Dim sum_pkr(10), sum_pkr1(10) As Single
                'Poly. ITEM CHARAC. (RSM)
                pcn = -1 : X = -3
                ' There is one row per category (0 to cate − 1) and one column per sample point.
                ' The Dim runs on every click, so nothing carries over between clicks.
                Dim pkr2(form1.cate(itemNum) - 1, 60) As Single
                Do
                    ' cc must restart at 0 for every sample point, because it is the normalising
                    ' total for that point alone.
                    pcn = pcn + 1 : cc = 0 : form1.b(itemNum, 0) = 0

                    For ss = 0 To form1.cate(itemNum) - 1
                        If ss = 0 Then
                            sum_pkr(ss) = 0
                        Else
                            sum_pkr(ss) = (form1.D * (X - form1.b(itemNum, 1) - form1.c(itemNum, ss))) + sum_pkr(ss - 1)
                        End If
                        sum_pkr1(ss) = Math.Exp(sum_pkr(ss))
                        cc = cc + sum_pkr1(ss)
                    Next ss

                    For ss = 0 To form1.cate(itemNum) - 1
                        pkr2(ss, pcn) = sum_pkr1(ss) / cc
                    Next ss
                    X = X + 0.1F

                Loop Until X > 3

                For m = 1 To form1.cate(itemNum)
                    pcn = -1 : X = -3
                    Do
                        pcn = pcn + 1
                        p(pcn) = New PointF(40 + (8 * pcn), 315 - (300 * (pkr2(m - 1, pcn))))
                        X = X + 0.1F
                    Loop Until X > 3
                    dp.DrawCurve(PenPRESET(m), p)
                Next m
            End If

            ' Same scheme as RSM, but each step s uses its own threshold b(itemNum, s) and no c
            ' term. With cate = 2 at X = b(itemNum, 1), both numerators are 1 and both categories
            ' get 0.5.
            If form1.model(itemNum) = "PCM" Then

                Dim sum_pkp(10), sum_pkp1(10) As Single
                'Poly. ITEM CHARAC. (PCM)
                pcn = -1 : X = -3
                Dim pkp2(form1.cate(itemNum) - 1, 60) As Single
                Do
                    pcn = pcn + 1 : cc = 0 : form1.b(itemNum, 0) = 0

                    For ss = 0 To form1.cate(itemNum) - 1
                        If ss = 0 Then
                            sum_pkp(ss) = 0
                        Else
                            sum_pkp(ss) = (form1.D * (X - form1.b(itemNum, ss))) + sum_pkp(ss - 1)
                        End If
                        sum_pkp1(ss) = Math.Exp(sum_pkp(ss))
                        cc = cc + sum_pkp1(ss)
                    Next ss

                    For ss = 0 To form1.cate(itemNum) - 1
                        pkp2(ss, pcn) = sum_pkp1(ss) / cc
                    Next ss
                    X = X + 0.1F

                Loop Until X > 3

                For m = 1 To form1.cate(itemNum)
                    pcn = -1 : X = -3
                    Do
                        pcn = pcn + 1
                        p(pcn) = New PointF(40 + (8 * pcn), 315 - (300 * (pkp2(m - 1, pcn))))
                        X = X + 0.1F
                    Loop Until X > 3
                    dp.DrawCurve(PenPRESET(m), p)
                Next m
            End If

            ' Same as PCM, but form1.a(itemNum, 1) scales every step. A larger value makes the
            ' category curves steeper without moving their crossing points.
            If form1.model(itemNum) = "GPCM" Then
                Dim sum_pkg(10), sum_pkg1(10) As Single
                'Poly. ITEM CHARAC. (GPCM)
                pcn = -1 : X = -3
                Dim pkg2(form1.cate(itemNum) - 1, 60) As Single
                Do
                    pcn = pcn + 1 : cc = 0 : form1.b(itemNum, 0) = 0

                    For ss = 0 To form1.cate(itemNum) - 1
                        If ss = 0 Then
                            sum_pkg(ss) = 0
                        Else
                            sum_pkg(ss) = (form1.D * form1.a(itemNum, 1) * (X - form1.b(itemNum, ss))) + sum_pkg(ss - 1)
                        End If
                        sum_pkg1(ss) = Math.Exp(sum_pkg(ss))
                        cc = cc + sum_pkg1(ss)
                    Next ss

                    For ss = 0 To form1.cate(itemNum) - 1
                        pkg2(ss, pcn) = sum_pkg1(ss) / cc
                    Next ss
                    X = X + 0.1F

                Loop Until X > 3

                For m = 1 To form1.cate(itemNum)
                    pcn = -1 : X = -3
                    Do
                        pcn = pcn + 1
                        p(pcn) = New PointF(40 + (8 * pcn), 315 - (300 * (pkg2(m - 1, pcn))))
                        X = X + 0.1F
                    Loop Until X > 3
                    dp.DrawCurve(PenPRESET(m), p)
                Next m
            End If

            ' The probability of category m is exp(b(itemNum, m) + a(itemNum, m)·X) divided by the
            ' sum over categories. With two categories of equal b and a, each gets 0.5 at every X.
            If form1.model(itemNum) = "NRM" Then
                ' pknmr starts at 0 for every point because it is dimensioned afresh on each
                ' click, and each point's sum is taken in a single pass.
                Dim pknmr(60) As Single
                Dim nmr1(form1.cate(itemNum), 60) As Single
                'Poly. ITEM CHARAC. (NRM)
                pcn = -1 : X = -3
                Do
                    pcn = pcn + 1
                    form1.b(itemNum, 0) = 0
                    'nmr1 is numerator
                    For m = 1 To form1.cate(itemNum)
                        nmr1(m, pcn) = Math.Exp(form1.b(itemNum, m) + form1.a(itemNum, m) * X)
                        pknmr(pcn) = pknmr(pcn) + nmr1(m, pcn)
                    Next m
                    For m = 1 To form1.cate(itemNum)
                        ' The second pass overwrites the numerators in place with probabilities,
                        ' so the curves below read nrm1 as probabilities.
                        nmr1(m, pcn) = nmr1(m, pcn) / pknmr(pcn)
                    Next m
                    X = X + 0.1F
                Loop Until X > 3

                For m = 1 To form1.cate(itemNum)
                    pcn = -1 : X = -3
                    Do
                        pcn = pcn + 1
                        p(pcn) = New PointF(40 + (8 * pcn), 315 - (300 * (nmr1(m, pcn))))
                        X = X + 0.1F
                    Loop Until X > 3
                    dp.DrawCurve(PenPRESET(m), p)
                Next m
            End If

            ' y(pcn) collects, at each point, the expected score summed over every item in form1.
            ' Dichotomous items add their probability, NON items their interpolated value, and
            ' GRM, RSM, PCM and GPCM items the sum of score times category probability. NRM items
            ' add nothing.
            If CheckBox1.Checked = True Then
                '-------TCC

                m = form1.m

                'MAKE series data
                Dim y(60) As Single
                ' The outer loop walks the sample points and the inner loop walks the items, so
                ' every item is evaluated at the same X before X advances.
                pcn = -1 : X = -3

                Do
                    pcn = pcn + 1
                    ' m holds form1.m here, the item count. The same variable indexed categories
                    ' in the curves above.
                    For k = 1 To m
                        'dichotomous items
                        If form1.model(k).ToUpper = "1PLM" Then
                            y(pcn) = y(pcn) + (Math.Exp(form1.D * (X - form1.b(k, 1))) / (1 + Math.Exp(form1.D * (X - form1.b(k, 1)))))
                        End If

                        If form1.model(k).ToUpper = "2PLM" Then
                            y(pcn) = y(pcn) + (Math.Exp(form1.D * form1.a(k, 1) * (X - form1.b(k, 1))) / (1 + Math.Exp(form1.D * form1.a(k, 1) * (X - form1.b(k, 1)))))
                        End If

                        If form1.model(k).ToUpper = "3PLM" Then
                            y(pcn) = y(pcn) + (form1.c(k, 1) + (1 - form1.c(k, 1)) * (Math.Exp(form1.D * form1.a(k, 1) * (X - form1.b(k, 1))) / (1 + Math.Exp(form1.D * form1.a(k, 1) * (X - form1.b(k, 1))))))
                        End If
                        ' Same knot interpolation as the NON item curve above. The hit flag lets
                        ' an item add only once per point, even when more than one knot test would
                        ' pass.
                        If form1.model(k).ToUpper = "NON" Then
                            mm = (6 / (form1.cate(k) - 1))
                            pcn1 = 0 : d_X = 0
                            'pcn=number of yaxis
                            'm = number of item
                            hit = False
                            For th1 = -3 To 3 Step mm
                                pcn1 = pcn1 + 1
                                If pcn1 >= form1.cate(k) Then pcn1 = form1.cate(k)
                                If X = th1 And th1 - mm <> X And Not hit Then
                                    y(pcn) = y(pcn) + form1.non(k, pcn1)
                                    hit = True
                                End If

                                If X > th1 And X < th1 + mm And Not hit Then
                                    d_X = (X - th1)
                                    probo = form1.non(k, pcn1)
                                    proba = form1.non(k, pcn1 + 1)
                                    y(pcn) = y(pcn) + (probo + ((proba - probo) / (mm / d_X)))
                                    hit = True
                                End If
                            Next th1
                        End If

                        '-------------------------------------
                        'polytomous

                        'GRM

                        If form1.model(k) = "GRM" Then
                            ' pk(m2) is the cumulative logistic at threshold b(k, m2), written as
                            ' Math.Exp(1) raised to the exponent, which is the same value as
                            ' Math.Exp. The expected score is the sum of (m2 − 1)·P(category m2 −
                            ' 1). With pk = 1, 0.7, 0.2 it is 0·0.3 + 1·0.5 + 2·0.2 = 0.9.
                            Dim pk(10) As Single
                            'Poly. ITEM CHARAC. (GRM)

                            '---P******(true function)
                            For m2 = 1 To form1.cate(k) - 1
                                ' pk(0) is set only when the loop runs, that is when cate(k) is at
                                ' least 2.
                                If m2 = 1 Then pk(0) = 1
                                pk(m2) = ((Math.Exp(1) ^ (form1.D * form1.a(k, 1) * (X - form1.b(k, m2)))) / (1 + (Math.Exp(1) ^ (form1.D * form1.a(k, 1) * (X - form1.b(k, m2))))))
                            Next m2
                            For m2 = 1 To form1.cate(k)
                                If m2 = form1.cate(k) Then
                                    ' The top category's probability is pk(cate − 1) alone,
                                    ' weighted by its score cate − 1.
                                    y(pcn) = y(pcn) + ((pk(m2 - 1)) * (m2 - 1))
                                Else
                                    y(pcn) = y(pcn) + ((pk(m2 - 1) - pk(m2)) * (m2 - 1))
                                End If
                            Next m2
                        End If

                        'RSM

                        If form1.model(k).ToUpper = "RSM" Then

                            ' pk and pj are rebuilt for this item at this point. The probabilities
                            ' match the RSM item curves, and the sum adds m2·P(m2), the expected
                            ' score. sum_pk1 is dimensioned afresh here, so its entry at index
                            ' cate is 0 and the final pass of the loop adds nothing. For cate = 2
                            ' with both probabilities 0.5 the item adds 0.5.
                            Dim sum_pk(10), sum_pk1(10) As Single
                            pj = 0 : form1.b(k, 0) = 0

                            For m2 = 0 To form1.cate(k) - 1
                                If m2 = 0 Then
                                    sum_pk(m2) = 0
                                Else
                                    sum_pk(m2) = (form1.D * (X - form1.b(k, 1) - form1.c(k, m2))) + sum_pk(m2 - 1)
                                End If
                                sum_pk1(m2) = Math.Exp(sum_pk(m2))
                                pj = pj + sum_pk1(m2)
                            Next m2

                            For m2 = 1 To form1.cate(k)
                                y(pcn) = y(pcn) + (sum_pk1(m2) / pj) * m2
                            Next m2

                        End If

                        'PCM

                        If form1.model(k) = "PCM" Then

                            ' Same expected-score sum as RSM, using the PCM step thresholds b(k,
                            ' m2).
                            Dim sum_pk(10), sum_pk1(10) As Single

                            pj = 0 : form1.b(k, 0) = 0

                            For m2 = 0 To form1.cate(k) - 1
                                If m2 = 0 Then
                                    sum_pk(m2) = 0
                                Else
                                    sum_pk(m2) = (form1.D * (X - form1.b(k, m2))) + sum_pk(m2 - 1)
                                End If
                                sum_pk1(m2) = Math.Exp(sum_pk(m2))
                                pj = pj + sum_pk1(m2)
                            Next m2

                            For m2 = 1 To form1.cate(k)
                                y(pcn) = y(pcn) + (sum_pk1(m2) / pj) * m2
                            Next m2

                        End If

                        'GPCM

                        If form1.model(k) = "GPCM" Then
                            ' Same as PCM, with a(k, 1) scaling each step.
                            Dim sum_pk(10), sum_pk1(10) As Single

                            pj = 0 : form1.b(k, 0) = 0

                            For m2 = 0 To form1.cate(k) - 1
                                If m2 = 0 Then
                                    sum_pk(m2) = 0
                                Else
                                    sum_pk(m2) = (form1.D * form1.a(k, 1) * (X - form1.b(k, m2))) + sum_pk(m2 - 1)
                                End If
                                sum_pk1(m2) = Math.Exp(sum_pk(m2))
                                pj = pj + sum_pk1(m2)
                            Next m2

                            For m2 = 1 To form1.cate(k)
                                y(pcn) = y(pcn) + (sum_pk1(m2) / pj) * m2
                            Next m2

                        End If

                        If form1.model(k) = "NRM" Then
                            ' The label is set once per NRM item at every sample point; the text
                            ' does not change, so the repeats have no further effect.
                            Label4.Text = "Items based on NRM do NOT contribute to computing TCC."
                        End If

                    Next k
                    ' X moves on only after all items have added their share at this point.
                    X = X + 0.1F

                Loop Until X > 3

                For pcn = 0 To 60

                    ' The summed expected score is divided by TotalCat so that the maximum test
                    ' score maps to the top of the plot, like probability 1.
                    p(pcn) = New PointF(40 + (8 * pcn), 315 - (300 * (y(pcn) / TotalCat)))

                Next pcn

                ' If drawing fails, the handler returns without the right axis and without the
                ' save dialog.
                Try
                    dp.DrawCurve(PenPRESET(11), p)
                Catch ex As Exception
                    Exit Sub
                End Try

                dp.DrawString("TCC", font, Brushes.Gray, 525, 1)
                ' The right axis is drawn in PenPRESET(11), the same pen as the TCC curve, to tie
                ' the two together.
                dp.DrawLine(PenPRESET(11), 520, 15, 520, 325)

                For pcn = 0 To 10
                    dp.DrawLine(PenPRESET(11), 520, ((pcn + 1) * 30) - 15, 525, ((pcn + 1) * 30) - 15)
                    ' The right axis runs from TotalCat down to 0 in steps of TotalCat/10. With
                    ' TotalCat = 20 it reads 20.0, 18.0, ... 0.0.
                    r = Format(TotalCat - (pcn * (TotalCat / 10)), "0.0")
                    dp.DrawString(r, font, Brushes.Gray, 530, ((pcn + 1) * 30) - 21)
                Next pcn


            End If

        End If

        '-------------------------------------------------------
        'InformationFunction
        '-------------------------------------------------------
        If RadioButton2.Checked = True Then
            'InformationFunction (1PL)
            If form1.model(itemNum).ToUpper = "1PLM" Then
                ' Information for 1PLM is D²·P·(1 − P), which peaks at 0.25·D² where P = 0.5.
                ' areasm keeps the largest value seen. It starts at 0 as a local, and only one
                ' model branch runs per click.
                ReDim pn(60)
                pcn1 = -1 : rh = -3
                Do
                    pcn1 = pcn1 + 1
                    p_1 = (Math.Exp(form1.D * (rh - form1.b(itemNum, 1))) / (1 + Math.Exp(form1.D * (rh - form1.b(itemNum, 1)))))
                    pn(pcn1) = (form1.D ^ 2 * p_1 * (1 - p_1))
                    If areasm < pn(pcn1) Then areasm = pn(pcn1)
                    rh = rh + 0.1F
                Loop Until rh > 3

                For pcn = 0 To 60
                    ' Dividing by areasm + 0.1 keeps the peak a little below the top. A peak of
                    ' 0.9 gives a divisor of 1.0 and plots at y 315 − 270 = 45.
                    p(pcn) = New PointF(40 + (8 * pcn), 315 - (300 * (pn(pcn) / (areasm + 0.1))))
                Next pcn

                dp.DrawCurve(Pens.Blue, p)
            End If

            'InformationFunction (2Pl)
            If form1.model(itemNum).ToUpper = "2PLM" Then
                ReDim pn1(60)
                pcn1 = -1 : rh = -3
                Do
                    pcn1 = pcn1 + 1
                    p_0 = (Math.Exp(form1.D * form1.a(itemNum, 1) * (rh - form1.b(itemNum, 1))) / (1 + Math.Exp(form1.D * form1.a(itemNum, 1) * (rh - form1.b(itemNum, 1)))))
                    ' The 1PLM form gains the factor a(itemNum, 1)², so doubling that value
                    ' quadruples the information at every point.
                    pn1(pcn1) = (form1.D ^ 2) * p_0 * (1 - p_0) * form1.a(itemNum, 1) ^ 2
                    '-------area
                    If areasm < pn1(pcn1) Then areasm = pn1(pcn1)
                    rh = rh + 0.1F
                Loop Until rh > 3

                For pcn = 0 To 60
                    p(pcn) = New PointF(40 + (8 * pcn), 315 - (300 * (pn1(pcn) / (areasm + 0.1))))
                Next pcn

                dp.DrawCurve(Pens.Blue, p)
            End If

            'InformationFunction (3PL)
            If form1.model(itemNum).ToUpper = "3PLM" Then
                ReDim pn2(60)
                pcn1 = -1 : rh = -3
                Do
                    pcn1 = pcn1 + 1
                    ' p_0 includes the c term and p_1 does not. The product at the next step
                    ' equals D²·a²·(1 − p_0)·p_1²/p_0, so a larger c lowers the information.
                    p_0 = form1.c(itemNum, 1) + (1 - form1.c(itemNum, 1)) * (Math.Exp(form1.D * form1.a(itemNum, 1) * (rh - form1.b(itemNum, 1))) / (1 + Math.Exp(form1.D * form1.a(itemNum, 1) * (rh - form1.b(itemNum, 1)))))
                    p_1 = (Math.Exp(form1.D * form1.a(itemNum, 1) * (rh - form1.b(itemNum, 1))) / (1 + Math.Exp(form1.D * form1.a(itemNum, 1) * (rh - form1.b(itemNum, 1)))))
                    pn2(pcn1) = (form1.D ^ 2) * p_0 * (1 - p_0) * form1.a(itemNum, 1) ^ 2 * (p_1 / p_0) ^ 2
                    '-------area
                    If areasm < pn2(pcn1) Then areasm = pn2(pcn1)
                    rh = rh + 0.1F
                Loop Until rh > 3

                For pcn = 0 To 60
                    p(pcn) = New PointF(40 + (8 * pcn), 315 - (300 * (pn2(pcn) / (areasm + 0.1))))
                Next pcn
                dp.DrawCurve(Pens.Blue, p)
            End If

            'InformationFunction (PCM)
            If form1.model(itemNum) = "PCM" Then
                Dim sum_pk(10), sum_pk1(10) As Single
                Dim pkk0(form1.cate(itemNum) - 1, 60), pkk(11, 60), sum_X(60), sum_X1(60) As Single

                pcn1 = -1 : rh = -3
                Do
                    pcn1 = pcn1 + 1 : cc = 0 : form1.b(itemNum, 0) = 0

                    For m1 = 0 To form1.cate(itemNum) - 1
                        If m1 = 0 Then
                            sum_pk(m1) = 0
                        Else
                            sum_pk(m1) = (form1.D * (rh - form1.b(itemNum, m1))) + sum_pk(m1 - 1)
                        End If
                        sum_pk1(m1) = Math.Exp(sum_pk(m1))
                        cc = cc + sum_pk1(m1)
                    Next m1

                    ' pkk0 holds each category's probability at this point. Category 0 is stored
                    ' but has score 0, so it adds nothing to either sum, which is why the sum loop
                    ' starts at 1.
                    pkk0(0, pcn1) = sum_pk1(0) / cc
                    For pcn3 = 1 To form1.cate(itemNum) - 1
                        pkk0(pcn3, pcn1) = sum_pk1(pcn3) / cc
                        ' Information here is D^2 times the variance of the category score: sum of
                        ' k^2*P(k) minus (sum of k*P(k))^2. For two categories with P(1) = 0.5 it is
                        ' D^2*(0.5 - 0.25) = 0.25*D^2.
                        sum_X(pcn1) = sum_X(pcn1) + (pcn3 ^ 2 * pkk0(pcn3, pcn1))
                        sum_X1(pcn1) = sum_X1(pcn1) + (pcn3 * pkk0(pcn3, pcn1))
                    Next pcn3

                    sum_X1(pcn1) = sum_X1(pcn1) ^ 2
                    ' The item's total information at each point is kept in row cate of pkk, one
                    ' row past the category rows.
                    pkk(form1.cate(itemNum), pcn1) = form1.D ^ 2 * (sum_X(pcn1) - sum_X1(pcn1))

                    If pkk(form1.cate(itemNum), pcn1) > areasm Then areasm = pkk(form1.cate(itemNum), pcn1)
                    rh = rh + 0.1F
                Loop Until rh > 3

                ' Rows 0 to cate − 1 become the total times each category's probability, that
                ' category's share of the information. Row cate, the total itself, skips that step
                ' through the GoTo and is drawn last. A total of 0.8 with P(1) = 0.25 gives a
                ' share of 0.2. pkk has rows 0 to 11, which caps cate at 11.
                For pcn = 0 To form1.cate(itemNum)
                    pcn1 = -1 : rh = -3
                    Do
                        pcn1 = pcn1 + 1
                        ' Without this jump the total row would be multiplied by an out-of-range
                        ' category probability and overwritten.
                        If pcn = form1.cate(itemNum) Then GoTo tex1
                        pkk(pcn, pcn1) = pkk(form1.cate(itemNum), pcn1) * pkk0(pcn, pcn1)
tex1:
                        p(pcn1) = New PointF(40 + (8 * pcn1), 315 - (300 * (pkk(pcn, pcn1) / (areasm + 0.1))))
                        rh = rh + 0.1F
                    Loop Until rh > 3

                    ' PenPRESET(pcn + 1) gives category 0 the first legend pen and the total curve
                    ' the pen of the IIF key.
                    dp.DrawCurve(PenPRESET(pcn + 1), p)
                Next pcn
            End If

            'InformationFunction (GPCM)
            If form1.model(itemNum) = "GPCM" Then
                ' Same layout as PCM information, with the variance of the category score
                ' multiplied by D²·a(itemNum, 1)².
                Dim sum_pkg(10), sum_pkg1(10) As Single
                pcn1 = -1 : rh = -3
                Dim pkg0(form1.cate(itemNum) - 1, 60), pkgk(11, 60), sum_Xg(60), sum_X1g(60) As Single

                Do
                    pcn1 = pcn1 + 1 : cc = 0 : form1.b(itemNum, 0) = 0

                    For m1 = 0 To form1.cate(itemNum) - 1
                        If m1 = 0 Then
                            sum_pkg(m1) = 0
                        Else
                            sum_pkg(m1) = (form1.D * form1.a(itemNum, 1) * (rh - form1.b(itemNum, m1))) + sum_pkg(m1 - 1)
                        End If

                        sum_pkg1(m1) = Math.Exp(sum_pkg(m1))
                        cc = cc + sum_pkg1(m1)
                    Next m1

                    pkg0(0, pcn1) = sum_pkg1(0) / cc
                    For pcn3 = 1 To form1.cate(itemNum) - 1
                        pkg0(pcn3, pcn1) = sum_pkg1(pcn3) / cc
                        sum_Xg(pcn1) = sum_Xg(pcn1) + (pcn3 ^ 2 * pkg0(pcn3, pcn1))
                        sum_X1g(pcn1) = sum_X1g(pcn1) + (pcn3 * pkg0(pcn3, pcn1))
                    Next pcn3

                    sum_X1g(pcn1) = sum_X1g(pcn1) ^ 2

                    ' Row cate of pkgk holds the total, and the loop below turns rows 0 to cate −
                    ' 1 into per-category shares of it.
                    pkgk(form1.cate(itemNum), pcn1) = (form1.D ^ 2 * form1.a(itemNum, 1) ^ 2 * (sum_Xg(pcn1) - sum_X1g(pcn1)))
                    If pkgk(form1.cate(itemNum), pcn1) > areasm Then areasm = pkgk(form1.cate(itemNum), pcn1)
                    rh = rh + 0.1F
                Loop Until rh > 3

                For pcn = 0 To form1.cate(itemNum)
                    pcn1 = -1 : rh = -3
                    Do
                        pcn1 = pcn1 + 1
                        If pcn = form1.cate(itemNum) Then GoTo texg1
                        pkgk(pcn, pcn1) = pkgk(form1.cate(itemNum), pcn1) * pkg0(pcn, pcn1)
texg1:
                        p(pcn1) = New PointF(40 + (8 * pcn1), 315 - (300 * (pkgk(pcn, pcn1) / (areasm + 0.1))))
                        rh = rh + 0.1F
                    Loop Until rh > 3

                    dp.DrawCurve(PenPRESET(pcn + 1), p)
                Next pcn
            End If

            'InformationFunction (RSM)
            If form1.model(itemNum) = "RSM" Then
                ' Same layout as PCM information, with the RSM category probabilities. aras plays
                ' the part of cc, the per-point normalising total.
                Dim sum_pkr(10), sum_pkr1(10) As Single
                Dim pkrk(11, 60) As Single
                Dim sum_Xr(60), sum_X1r(60), aras As Single

                Dim pkr0(form1.cate(itemNum) - 1, 60) As Single

                pcn1 = -1 : rh = -3

                Do
                    pcn1 = pcn1 + 1
                    aras = 0
                    form1.b(itemNum, 0) = 0

                    For pcn3 = 0 To form1.cate(itemNum) - 1
                        If pcn3 = 0 Then
                            sum_pkr(pcn3) = 0
                        Else
                            sum_pkr(pcn3) = (form1.D * (rh - form1.b(itemNum, 1) - form1.c(itemNum, pcn3))) + sum_pkr(pcn3 - 1)
                        End If
                        sum_pkr1(pcn3) = Math.Exp(sum_pkr(pcn3))
                        aras = aras + sum_pkr1(pcn3)
                    Next pcn3

                    ' Unlike PCM, category 0 goes through the loop too. With score 0 it adds
                    ' nothing to sum_Xr or sum_X1r.
                    For pcn3 = 0 To form1.cate(itemNum) - 1
                        pkr0(pcn3, pcn1) = sum_pkr1(pcn3) / aras
                        sum_Xr(pcn1) = sum_Xr(pcn1) + (pcn3 ^ 2 * pkr0(pcn3, pcn1))
                        sum_X1r(pcn1) = sum_X1r(pcn1) + (pcn3 * pkr0(pcn3, pcn1))
                    Next pcn3

                    sum_X1r(pcn1) = sum_X1r(pcn1) ^ 2

                    pkrk(form1.cate(itemNum), pcn1) = (form1.D ^ 2 * (sum_Xr(pcn1) - sum_X1r(pcn1)))
                    If pkrk(form1.cate(itemNum), pcn1) > areasm Then areasm = pkrk(form1.cate(itemNum), pcn1)
                    rh = rh + 0.1F
                Loop Until rh > 3

                For pcn = 0 To form1.cate(itemNum)
                    pcn1 = -1 : rh = -3

                    Do
                        pcn1 = pcn1 + 1
                        ' Row cate keeps the total and skips the share calculation, as in the PCM
                        ' branch.
                        If pcn = form1.cate(itemNum) Then GoTo texr1
                        pkrk(pcn, pcn1) = pkrk(form1.cate(itemNum), pcn1) * pkr0(pcn, pcn1)
texr1:
                        p(pcn1) = New PointF(40 + (8 * pcn1), 315 - (300 * (pkrk(pcn, pcn1) / (areasm + 0.1))))
                        rh = rh + 0.1F
                    Loop Until rh > 3

                    dp.DrawCurve(PenPRESET(pcn + 1), p)
                Next pcn
            End If

            'InformationFunction (NRM)
            If form1.model(itemNum) = "NRM" Then
                ' areasm is reset here and in the GRM branch, so the left axis scale comes from
                ' this item's curves alone.
                areasm = 0
                pcn1 = -1
                ' nrm1 and pknrm are dimensioned afresh on each click, so the pknrm sums start at
                ' 0 at every point.
                Dim nrm1(form1.cate(itemNum), 60), pknrm(60) As Single
                Dim inf_nrm(form1.cate(itemNum)), nrm2(11, 60), nrm_sum As Single
                rh = -3
                Do
                    pcn1 = pcn1 + 1
                    form1.b(itemNum, 0) = 0
                    ' inf_nrm is cleared at every point, because its entries are added up across
                    ' the double loop below.
                    Array.Clear(inf_nrm, 0, form1.cate(itemNum) + 1)
                    nrm_sum = 0
                    For m1 = 1 To form1.cate(itemNum)
                        nrm1(m1, pcn1) = Math.Exp(form1.b(itemNum, m1) + form1.a(itemNum, m1) * rh)
                        pknrm(pcn1) = pknrm(pcn1) + nrm1(m1, pcn1)
                    Next m1
                    For m1 = 1 To form1.cate(itemNum)
                        nrm1(m1, pcn1) = nrm1(m1, pcn1) / pknrm(pcn1)
                    Next m1
                    ' Every branch of this loop adds the same product, −a(itemNum,
                    ' m2)·P(m1)·P(m2); only the order of the two probability factors differs.
                    ' Together with the diagonal term, inf_nrm(m1) = P(m1)·(a(itemNum, m1) − Σ
                    ' a·P), the slope of category m1's curve.
                    For m1 = 1 To form1.cate(itemNum)
                        For m2 = 1 To form1.cate(itemNum)
                            If m1 = m2 Then
                                inf_nrm(m1) = inf_nrm(m1) + form1.a(itemNum, m1) * nrm1(m1, pcn1) * (1 - nrm1(m1, pcn1))
                            ElseIf m2 <= 2 Then
                                If m1 = 2 And m2 = 1 Then
                                    inf_nrm(m1) = inf_nrm(m1) + form1.a(itemNum, m2) * -nrm1(m1, pcn1) * nrm1(m2, pcn1)
                                Else
                                    inf_nrm(m1) = inf_nrm(m1) + form1.a(itemNum, m2) * -nrm1(m2, pcn1) * nrm1(m1, pcn1)
                                End If
                            Else
                                inf_nrm(m1) = inf_nrm(m1) + form1.a(itemNum, m2) * -nrm1(m1, pcn1) * nrm1(m2, pcn1)
                            End If
                        Next m2
                    Next m1
                    ' nrm_sum = Σ a·slope works out to Σ a²·P − (Σ a·P)², the spread of the slopes
                    ' under the category probabilities. For slopes 0 and 1 with P = 0.5 each, it
                    ' is 0.5 − 0.25 = 0.25.
                    For m1 = 1 To form1.cate(itemNum)
                        nrm_sum = nrm_sum + inf_nrm(m1) * form1.a(itemNum, m1)
                    Next m1
                    ' The total goes into row cate + 1, and rows 1 to cate get the total times
                    ' each category's probability, matching pens 1 to cate + 1 in the drawing
                    ' loop.
                    nrm2(form1.cate(itemNum) + 1, pcn1) = nrm_sum
                    If nrm_sum > areasm Then areasm = nrm_sum
                    For m1 = 1 To form1.cate(itemNum)
                        nrm2(m1, pcn1) = nrm_sum * nrm1(m1, pcn1)
                    Next m1
                    rh = rh + 0.1F
                Loop Until rh > 3

                For pcn = 1 To form1.cate(itemNum) + 1
                    pcn1 = -1 : rh = -3
                    Do
                        pcn1 = pcn1 + 1
                        p(pcn1) = New PointF(40 + (8 * pcn1), 315 - (300 * (nrm2(pcn, pcn1) / (areasm + 0.1))))
                        rh = rh + 0.1F
                    Loop Until rh > 3
                    dp.DrawCurve(PenPRESET(pcn), p)
                Next pcn
            End If

            'InformationFunction (GRM)
            If form1.model(itemNum) = "GRM" Then

                ' pkgrm holds the cumulative curves with pkgrm(0) = 1 and pkgrm(cate) = 0 as
                ' boundaries. Each category adds (D·a·P·(1 − P) at its lower boundary minus the
                ' same at its upper boundary)² divided by its probability. The boundary values
                ' give a derivative of 0, so the end categories need no special case.
                areasm = 0
                ' These arrays hold indices 0 to 10, and index cate is written, so this branch
                ' needs cate of at most 10.
                Dim pkgrm(10), sum_pkgrm(10) As Single
                Dim x_area_max As Single
                Dim pkgrm3(11, 60) As Single
                Dim pkgrm1(form1.cate(itemNum) - 1, 60) As Single

                pcn1 = -1 : rh = -3
                Do
                    ' The clears drop values from the previous point, so pkgrm(cate) and the sums
                    ' start from 0.
                    Array.Clear(pkgrm, 0, 11)
                    Array.Clear(sum_pkgrm, 0, 11)

                    pcn1 = pcn1 + 1 : x_area_max = 0 : form1.b(itemNum, 0) = 0
                    pkgrm(form1.cate(itemNum)) = 0

                    For pcn = 0 To form1.cate(itemNum) - 1

                        If pcn = 0 Then
                            pkgrm(pcn) = 1
                        Else

                            pkgrm(pcn) = (1 / (1 + Math.Exp(-form1.D * form1.a(itemNum, 1) * (rh - form1.b(itemNum, pcn)))))
                            pkgrm1(pcn - 1, pcn1) = (pkgrm(pcn - 1) - pkgrm(pcn))

                        End If
                        If pcn = form1.cate(itemNum) - 1 Then pkgrm1(pcn, pcn1) = pkgrm(pcn)
                    Next pcn

                    For pcn = 0 To form1.cate(itemNum) - 1
                        ' This reads pkgrm(pcn + 1), so the top category uses the boundary 0 set
                        ' just above. If two adjacent cumulative values are equal, the division is
                        ' by zero.
                        sum_pkgrm(pcn) = ((form1.D * form1.a(itemNum, 1) * pkgrm(pcn) * (1 - pkgrm(pcn)) - form1.D * form1.a(itemNum, 1) * pkgrm(pcn + 1) * (1 - pkgrm(pcn + 1))) ^ 2) / (pkgrm(pcn) - pkgrm(pcn + 1))
                        x_area_max = x_area_max + sum_pkgrm(pcn)
                    Next pcn

                    For pcn = 0 To form1.cate(itemNum) - 1
                        ' Rows 0 to cate − 1 hold the total times each category's probability, and
                        ' row cate holds the total, the same layout as the PCM branch.
                        pkgrm3(pcn, pcn1) = x_area_max * pkgrm1(pcn, pcn1)
                    Next pcn

                    pkgrm3(form1.cate(itemNum), pcn1) = x_area_max
                    If pkgrm3(form1.cate(itemNum), pcn1) > areasm Then areasm = pkgrm3(form1.cate(itemNum), pcn1)

                    rh = rh + 0.1F
                Loop Until rh > 3


                For pcn = 0 To form1.cate(itemNum)
                    ' p is cleared before each curve, so points left unset by this loop are at the
                    ' origin rather than from the previous curve.
                    Array.Clear(p, 0, 61)
                    pcn1 = -1 : rh = -3
                    Do
                        pcn1 = pcn1 + 1
                        ' Only a positive value plots above the axis. A zero, negative or NaN
                        ' value fails the test and is drawn at y 315 on the axis.
                        If 315 - (300 * (pkgrm3(pcn, pcn1) / (areasm + 0.1))) < 315 Then
                            p(pcn1) = New PointF(40 + (8 * pcn1), 315 - (300 * (pkgrm3(pcn, pcn1) / (areasm + 0.1))))
                        Else
                            p(pcn1) = New PointF(40 + (8 * pcn1), 315)
                        End If

                        rh = rh + 0.1F
                    Loop Until rh > 3
                    dp.DrawCurve(PenPRESET(pcn + 1), p)
                Next pcn
            End If

            '-------area
            dp.DrawString("I(θ)", font, Brushes.Black, 10, 1)
            dp.DrawLine(Pens.Black, 40, 15, 40, 325)

            ' The left axis runs from areasm + 0.1 down to 0 in ten steps. areasm = 0.9 gives
            ' labels 1.00, 0.90, … 0.00, which matches the divisor used for the curves.
            For pcn = 0 To 10
                dp.DrawLine(PenPRESET(1), 35, (pcn + 1) * 30 - 15, 40, (pcn + 1) * 30 - 15)
                r = Format(areasm + 0.1 - pcn * ((areasm + 0.1) / 10), "0.00")
                dp.DrawString(r, font, Brushes.Black, 13, (pcn + 1) * 30 - 21)
            Next pcn

            ' arayTcc sums the information of every item at each point. 1PLM, 2PLM, 3PLM, PCM,
            ' GPCM, GRM and RSM items add their share; NRM and NON items add nothing. areasm1
            ' keeps this curve's own maximum, so the right axis is scaled apart from the left.
            If CheckBox1.Checked = True Then
                arayTcc = New Single(60) {}
                pcn = -1 : X = -3

                Do
                    pcn = pcn + 1
                    ' m is the item index here, running over all form1.m items at every sample
                    ' point.
                    For m = 1 To form1.m

                        If form1.model(m).ToUpper = "1PLM" Then
                            p_total1 = (Math.Exp(form1.D * (X - form1.b(m, 1))) / (1 + Math.Exp(form1.D * (X - form1.b(m, 1)))))
                            arayTcc(pcn) = arayTcc(pcn) + (form1.D ^ 2 * p_total1 * (1 - p_total1))
                        End If

                        If form1.model(m).ToUpper = "2PLM" Then
                            p_total1 = (Math.Exp(form1.D * form1.a(m, 1) * (X - form1.b(m, 1))) / (1 + Math.Exp(form1.D * form1.a(m, 1) * (X - form1.b(m, 1)))))
                            arayTcc(pcn) = arayTcc(pcn) + ((form1.D ^ 2 * p_total1 * (1 - p_total1) * form1.a(m, 1) ^ 2))
                        End If

                        If form1.model(m).ToUpper = "3PLM" Then
                            p_total1 = (form1.c(m, 1) + (1 - form1.c(m, 1)) * (Math.Exp(form1.D * form1.a(m, 1) * (X - form1.b(m, 1))) / (1 + Math.Exp(form1.D * form1.a(m, 1) * (X - form1.b(m, 1))))))
                            p_total2 = (Math.Exp(form1.D * form1.a(m, 1) * (X - form1.b(m, 1))) / (1 + Math.Exp(form1.D * form1.a(m, 1) * (X - form1.b(m, 1)))))

                            arayTcc(pcn) = arayTcc(pcn) + ((form1.D ^ 2 * p_total1 * (1 - p_total1) * form1.a(m, 1) ^ 2 * (p_total2 / p_total1) ^ 2))
                        End If

                        'PCM
                        If form1.model(m) = "PCM" Then
                            Dim sum_pk(10), sum_pk1(10) As Single
                            ' These arrays are dimensioned afresh for each item at each point, and
                            ' only column pcn is used, so the sums start at 0 for every item.
                            Dim pcm1(form1.cate(m) - 1, 60) As Single
                            Dim sum_X(60), sum_X1(60) As Single

                            cc = 0 : form1.b(m, 0) = 0

                            For pcn3 = 0 To form1.cate(m) - 1
                                If pcn3 = 0 Then
                                    sum_pk(pcn3) = 0
                                Else
                                    sum_pk(pcn3) = (form1.D * (X - form1.b(m, pcn3))) + sum_pk(pcn3 - 1)
                                End If
                                sum_pk1(pcn3) = Math.Exp(sum_pk(pcn3))
                                cc = cc + sum_pk1(pcn3)
                            Next pcn3

                            pcm1(0, pcn) = sum_pk1(0) / cc
                            For pcn3 = 1 To form1.cate(m) - 1
                                pcm1(pcn3, pcn) = sum_pk1(pcn3) / cc
                                sum_X(pcn) = sum_X(pcn) + (pcn3 ^ 2 * pcm1(pcn3, pcn))
                                sum_X1(pcn) = sum_X1(pcn) + (pcn3 * pcm1(pcn3, pcn))
                            Next pcn3
                            sum_X1(pcn) = sum_X1(pcn) ^ 2

                            ' This is the PCM single-item formula from above: D² times the
                            ' variance of the category score at this X.
                            arayTcc(pcn) = arayTcc(pcn) + form1.D ^ 2 * (sum_X(pcn) - sum_X1(pcn))

                        End If

                        'GPCM

                        If form1.model(m) = "GPCM" Then

                            Dim sum_pkg(10), sum_pkg1(10) As Single
                            Dim grm1(form1.cate(m) - 1, 60) As Single
                            Dim sum_Xg(60), sum_X1g(60), gpcm_cc As Single

                            gpcm_cc = 0 : form1.b(m, 0) = 0

                            For pcn3 = 0 To form1.cate(m) - 1
                                If pcn3 = 0 Then
                                    sum_pkg(pcn3) = 0
                                Else
                                    sum_pkg(pcn3) = (form1.D * form1.a(m, 1) * (X - form1.b(m, pcn3))) + sum_pkg(pcn3 - 1)
                                End If
                                sum_pkg1(pcn3) = Math.Exp(sum_pkg(pcn3))
                                gpcm_cc = gpcm_cc + sum_pkg1(pcn3)
                            Next pcn3

                            grm1(0, pcn) = sum_pkg1(0) / gpcm_cc
                            For pcn3 = 1 To form1.cate(m) - 1
                                grm1(pcn3, pcn) = sum_pkg1(pcn3) / gpcm_cc
                                sum_Xg(pcn) = sum_Xg(pcn) + (pcn3 ^ 2 * grm1(pcn3, pcn))
                                sum_X1g(pcn) = sum_X1g(pcn) + (pcn3 * grm1(pcn3, pcn))
                            Next pcn3
                            sum_X1g(pcn) = sum_X1g(pcn) ^ 2

                            ' Same as the GPCM single-item information, with the a(m, 1)² factor.
                            arayTcc(pcn) = arayTcc(pcn) + ((form1.D ^ 2 * form1.a(m, 1) ^ 2) * (sum_Xg(pcn) - sum_X1g(pcn)))

                        End If

                        'GRM

                        If form1.model(m) = "GRM" Then

                            Dim pkgrm(10), sum_pkgrm(10) As Single
                            Dim x_area_max As Single

                            form1.b(m, 0) = 0
                            ' This sets the upper boundary for the top category before the sum.
                            ' Unlike the single-item branch, pkgrm is not cleared here, because it
                            ' is dimensioned afresh for each item.
                            pkgrm(form1.cate(m)) = 0
                            x_area_max = 0

                            For pcn3 = 0 To form1.cate(m) - 1
                                If pcn3 = 0 Then
                                    pkgrm(pcn3) = 1
                                Else
                                    pkgrm(pcn3) = (1 / (1 + Math.Exp(-form1.D * form1.a(m, 1) * (X - form1.b(m, pcn3)))))
                                End If
                            Next pcn3

                            For pcn3 = 0 To form1.cate(m) - 1
                                sum_pkgrm(pcn3) = ((form1.D * form1.a(m, 1) * pkgrm(pcn3) * (1 - pkgrm(pcn3)) - form1.D * form1.a(m, 1) * pkgrm(pcn3 + 1) * (1 - pkgrm(pcn3 + 1))) ^ 2) / (pkgrm(pcn3) - pkgrm(pcn3 + 1))
                                x_area_max = x_area_max + sum_pkgrm(pcn3)
                            Next pcn3

                            ' x_area_max is the item's total GRM information at this X, the value
                            ' the single-item branch stores in row cate.
                            arayTcc(pcn) = arayTcc(pcn) + x_area_max

                        End If

                        'RSM

                        If form1.model(m) = "RSM" Then

                            Dim sum_pkr(10), sum_pkr1(10) As Single
                            Dim sum_Xr(60), sum_X1r(60) As Single
                            Dim rsm2(form1.cate(m) - 1, 60) As Single
                            Dim rsm_cc As Single

                            rsm_cc = 0 : form1.b(m, 0) = 0

                            For pcn3 = 0 To form1.cate(m) - 1
                                If pcn3 = 0 Then
                                    sum_pkr(pcn3) = 0
                                Else
                                    sum_pkr(pcn3) = (form1.D * (X - form1.b(m, 1) - form1.c(m, pcn3))) + sum_pkr(pcn3 - 1)
                                End If
                                sum_pkr1(pcn3) = Math.Exp(sum_pkr(pcn3))
                                rsm_cc = rsm_cc + sum_pkr1(pcn3)
                            Next pcn3

                            For pcn3 = 0 To form1.cate(m) - 1
                                rsm2(pcn3, pcn) = sum_pkr1(pcn3) / rsm_cc
                                sum_Xr(pcn) = sum_Xr(pcn) + (pcn3 ^ 2 * rsm2(pcn3, pcn))
                                sum_X1r(pcn) = sum_X1r(pcn) + (pcn3 * rsm2(pcn3, pcn))
                            Next pcn3
                            sum_X1r(pcn) = sum_X1r(pcn) ^ 2

                            ' Same variance formula as the RSM single-item information, including
                            ' category 0 with score 0.
                            arayTcc(pcn) = arayTcc(pcn) + (form1.D ^ 2 * (sum_Xr(pcn) - sum_X1r(pcn)))

                        End If

                        If form1.model(m) = "NRM" Then
                            'NRM
                            'Can't show total information because item information is
                            'difference referring to score
                        End If

                    Next m
                    ' areasm1 is local and starts at 0, so the right axis reflects only this
                    ' click's sums.
                    If arayTcc(pcn) > areasm1 Then areasm1 = arayTcc(pcn)
                    X = X + 0.1F

                Loop Until X > 3


                For pcn = 0 To 60
                    ' The same headroom of 0.1 as the left axis keeps the peak just below the top.
                    p(pcn) = New PointF(40 + (8 * pcn), 315 - (300 * (arayTcc(pcn) / (areasm1 + 0.1))))
                Next pcn

                ' A failed draw ends the handler with no TIF axis and no save dialog.
                Try
                    dp.DrawCurve(PenPRESET(11), p)
                Catch ex As Exception
                    Exit Sub
                End Try
                dp.DrawString("TIF", font, Brushes.Gray, 525, 1)
                dp.DrawLine(PenPRESET(11), 520, 15, 520, 325)
                For pcn = 0 To 10
                    dp.DrawLine(PenPRESET(11), 520, ((pcn + 1) * 30) - 15, 525, ((pcn + 1) * 30) - 15)
                    ' The right axis labels run from areasm1 + 0.1 down to 0 in tenths, matching
                    ' the divisor used for the TIF curve.
                    r = Format(areasm1 + 0.1 - pcn * ((areasm1 + 0.1) / 10), "0.00")
                    dp.DrawString(r, font, Brushes.Gray, 530, ((pcn + 1) * 30) - 21)
                Next pcn
            End If
        End If

        If RadioButton1.Checked = True Then
            ' The proposed name is ICC or IIF followed by the item number, for example "ICC3" for
            ' item 3.
            SaveFileDialog1.FileName = "ICC"
        Else
            SaveFileDialog1.FileName = "IIF"
        End If
        SaveFileDialog1.FileName &= NumericUpDown1.Value
        SaveFileDialog1.Filter = "Graphics Interchange Format(*.gif)|*.gif"
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            If SaveFileDialog1.FileName.Length > 0 Then
                ' The bitmap is written in GIF format whatever extension the typed name has.
                bmp1.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Gif)
            End If
        End If
        ' The Graphics object and the bitmap are released only on this path, after the dialog
        ' closes whether or not a file was saved.
        dp.Dispose()
        bmp1.Dispose()
    End Sub
End Class
