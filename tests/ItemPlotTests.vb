Public Class ItemPlotTests

    ' The item plot as the main window opens it, on the example items loaded into form1.
    Private Function OpenPlot() As Global.WinGen.Dialog3
        Restart()
        Assert.Equal("", MainForm.LoadItems(ExampleFile()))
        Dim plot As New Global.WinGen.Dialog3
        plot.Show()
        Return plot
    End Function

    <Fact>
    Sub ItemCurvesAreDrawnAndLabelledForEveryModel()
        Using plot = OpenPlot()
            ' Item 1 is 1PLM with b = 0: at proficiency 0 (x = 280) it crosses 0.5 (y = 165).
            Assert.Equal(Color.Blue, Nearest(Darkest(Snapshot(plot.PictureBox1), 280, 162, 168), Color.Blue, Color.Black))
            Assert.Equal("ITEM: I1     1PLM     Par.B: 0.000", plot.Label2.Text)
            Assert.Equal("D = 1.0 (logistic metric)", plot.Label5.Text)
            Dim models() As String = {"", "1PLM", "2PLM", "3PLM", "GRM", "PCM", "GPCM", "RSM", "NRM", "NON"}
            For i As Integer = 2 To 9
                plot.NumericUpDown1.Value = i
                Snapshot(plot.PictureBox1)
                Assert.StartsWith("ITEM: I" & i & "     " & models(i), plot.Label2.Text)
            Next
            plot.NumericUpDown1.Value = 7
            Assert.Equal("ITEM: I7     RSM     Par.B: 0.200", plot.Label2.Text)
            Assert.Equal("Par.C(Location4Cate.): -1.000,0.000,1.000", plot.Label3.Text)
            plot.NumericUpDown1.Value = 4
            Assert.Equal("Par.B: -1.000,0.000,1.000", plot.Label3.Text)
            ' The GRM item's legend: categories 0 to 3 in black, green, red and orange.
            Dim legend As Bitmap = Snapshot(plot.PictureBox1)
            Assert.Equal({Color.Black, Color.Green, Color.Red, Color.Orange},
                         {127, 142, 157, 172}.Select(Function(y) Nearest(Darkest(legend, 575, y - 1, y + 1), Color.Black, Color.Green, Color.Red, Color.Orange)))
        End Using
    End Sub

    <Fact>
    Sub ItemInformationIsDrawnAndNoneIsComputedForNonparametricItems()
        Using plot = OpenPlot()
            plot.RadioButton2.Checked = True
            ' 1PLM information D²P(1 − P) peaks at 0.25 at b = 0, drawn at 315 − 300 × 0.25 / 0.35.
            Assert.Equal(Color.Blue, Nearest(Darkest(Snapshot(plot.PictureBox1), 280, 98, 104), Color.Blue, Color.Black))
            plot.NumericUpDown1.Value = 9
            Assert.Equal("WinGen does not compute Item Infomations for Non-parametric models", plot.Label3.Text)
            ' Item 1 typed over the NON item and not yet entered: the plot and Save take item 1.
            Dim typed As TextBox = plot.NumericUpDown1.Controls.OfType(Of TextBox)().First()
            typed.Text = "1"
            Assert.Equal(Color.Blue, Nearest(Darkest(Snapshot(plot.PictureBox1), 280, 98, 104), Color.Blue, Color.Black))
            Assert.Equal("ITEM: I1     1PLM     Par.B: 0.000", plot.Label2.Text)
            plot.NumericUpDown1.Value = 9
            typed.Text = "1"
            Dim offered As String = ""
            Dim file As String = SaveToTemp(plot, Sub(name) offered = name)
            Assert.Equal("IIF1", offered)
            IO.File.Delete(file)
        End Using
    End Sub

    <Fact>
    Sub TestCurvesAddTheRightHandAxisAndTellThatNrmItemsAreLeftOut()
        Using plot = OpenPlot()
            Assert.Equal(Color.White, Darkest(Snapshot(plot.PictureBox1), 520, 60, 300))
            plot.CheckBox1.Checked = True
            Assert.Equal(Color.Gray, Nearest(Darkest(Snapshot(plot.PictureBox1), 520, 60, 300), Color.Gray, Color.Black))
            Assert.Equal("Items based on NRM do NOT contribute to computing TCC.", plot.Label4.Text)
            ' The top score is 15: NRM adds none and NON 1. At proficiency 2 (x = 440) the TCC of
            ' 13.2 stands at y = 51, above the GRM item's curves.
            plot.NumericUpDown1.Value = 4
            Assert.Equal(Color.Gray, Nearest(Darkest(Snapshot(plot.PictureBox1), 440, 45, 58), Color.Gray, Color.Orange))
            plot.RadioButton2.Checked = True
            Assert.Equal(Color.Gray, Nearest(Darkest(Snapshot(plot.PictureBox1), 520, 60, 300), Color.Gray, Color.Black))
        End Using
    End Sub

    <Fact>
    Sub SaveWritesTheScreensPlotAsGif()
        Using plot = OpenPlot()
            plot.CheckBox1.Checked = True
            Dim offered As String = ""
            Dim file As String = SaveToTemp(plot, Sub(name) offered = name)
            Assert.Equal("ICC1", offered)
            Using saved As New Bitmap(file)
                Assert.Equal(Imaging.ImageFormat.Gif.Guid, saved.RawFormat.Guid)
                Assert.Equal(New Size(617, 350), saved.Size)
                ' The right-hand TCC axis reads 15.0, 13.5 … 0.0 on the screen and in the file.
                Assert.True(Differences(Snapshot(plot.PictureBox1), saved) < 50)
            End Using
            IO.File.Delete(file)
        End Using
    End Sub

    <Fact>
    Sub NominalInformationCurvesHaveTheirLegendColours()
        Using plot = OpenPlot()
            plot.RadioButton2.Checked = True
            plot.NumericUpDown1.Value = 8
            ' The total is the top curve, drawn in the colour of the legend's IIF entry (y = 194).
            Dim screen As Bitmap = Snapshot(plot.PictureBox1)
            Assert.Equal(Color.Orange, Nearest(Darkest(screen, 577, 192, 196), Color.Orange, Color.SkyBlue, Color.Red))
            Assert.Equal(Color.Orange, Nearest(Darkest(screen, 280, 15, 120), Color.Orange, Color.SkyBlue, Color.Red))
            Dim offered As String = ""
            Dim file As String = SaveToTemp(plot, Sub(name) offered = name)
            Assert.Equal("IIF8", offered)
            Using saved As New Bitmap(file)
                Assert.Equal(Color.Orange, Nearest(Darkest(saved, 280, 15, 120), Color.Orange, Color.SkyBlue, Color.Red))
            End Using
            IO.File.Delete(file)
        End Using
    End Sub

    <Fact>
    Sub PcmAndRsmInformationFollowTheNormalMetric()
        Restart()
        MainForm.Show()
        Later(Sub()
                  Click(Options.CheckBox1)
                  Options.OK_Button.PerformClick()
              End Sub)
        MainForm.Button3.PerformClick()
        ' One item four ways: two categories, b = 0, slope 1. With D = 1.7 each peaks at D² / 4.
        Dim items As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(items, "P1 1PLM 2 0.0" & vbLf & "P2 PCM 2 0.0" & vbLf & "P3 RSM 2 0.0 0.0" & vbLf & "P4 GPCM 2 1.0 0.0")
        Assert.Equal("", MainForm.LoadItems(items))
        IO.File.Delete(items)
        Using plot As New Global.WinGen.Dialog3
            plot.Show()
            plot.RadioButton2.Checked = True
            ' The left axis labels, 0.82 at the top, in the strip left of the axis line at x = 40.
            Dim axis = Function(b As Bitmap) Enumerable.Range(0, 35 * 330).Select(Function(n) b.GetPixel(n Mod 35, n \ 35).ToArgb())
            Dim onePl = axis(Snapshot(plot.PictureBox1)).ToArray()
            For i As Integer = 2 To 3
                plot.NumericUpDown1.Value = i
                Assert.Equal(onePl, axis(Snapshot(plot.PictureBox1)))
                Dim file As String = SaveToTemp(plot)
                Using saved As New Bitmap(file)
                    Assert.True(Differences(Snapshot(plot.PictureBox1), saved) < 50)
                End Using
                IO.File.Delete(file)
            Next
        End Using
    End Sub

    ' Clicks Save and picks a new temporary GIF in the dialog, whose path it returns for the
    ' caller to delete; offered gets the name that the dialog showed first.
    Private Function SaveToTemp(ByVal plot As Global.WinGen.Dialog3, Optional ByVal offered As Action(Of String) = Nothing) As String
        SaveToTemp = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".gif")
        ChooseFile(SaveToTemp, offered)
        plot.Button1.PerformClick()
    End Function

    ' Pixels that the screen and the saved image show in clearly different colours, left of and
    ' above the picture box's 12-pixel margin, which the screen copy leaves blank, aside.
    Private Function Differences(ByVal screen As Bitmap, ByVal saved As Bitmap) As Integer
        Dim count As Integer
        For x As Integer = 12 To 616
            For y As Integer = 12 To 349
                Dim p As Color = screen.GetPixel(x, y), q As Color = saved.GetPixel(x, y)
                If Math.Abs(CInt(p.R) - q.R) + Math.Abs(CInt(p.G) - q.G) + Math.Abs(CInt(p.B) - q.B) > 150 Then count += 1
            Next
        Next
        Return count
    End Function

End Class
