Public Class OptionsTests

    <Fact>
    Sub NormalMetricOptionScalesThePlot()
        Restart()
        MainForm.LoadItems(ExampleFile())
        MainForm.Show()
        Dim result As DialogResult
        Later(Sub()
                  Click(Options.CheckBox1)
                  Options.OK_Button.PerformClick()
                  result = Options.DialogResult
              End Sub)
        MainForm.Button3.PerformClick()
        Assert.Equal(DialogResult.OK, result)
        Assert.Equal(1.7F, MainForm.D)
        Using plot As New Global.WinGen.Dialog3
            plot.Show()
            Assert.Equal("D = 1.7 (normal metric)", plot.Label5.Text)
            ' 1PLM, b = 0, at proficiency 1 (x = 360): 0.846 with D = 1.7 (y = 61), 0.731 with D = 1 (y = 96).
            Dim screen As Bitmap = Snapshot(plot.PictureBox1)
            Assert.Equal(Color.Blue, Nearest(Darkest(screen, 360, 58, 64), Color.Blue, Color.Black))
            Assert.Equal(Color.White, Darkest(screen, 360, 92, 99))
            plot.NumericUpDown1.Value = 8
            Assert.Equal("D = 1.0 (always logistic metric for NRM and MC3PLM)", plot.Label5.Text)
        End Using
        ' Kept between openings; Cancel closes with its result.
        Later(Sub()
                  Options.Cancel_Button.PerformClick()
                  result = Options.DialogResult
              End Sub)
        MainForm.Button3.PerformClick()
        Assert.Equal(DialogResult.Cancel, result)
        Assert.True(Options.CheckBox1.Checked)
    End Sub

    <Fact>
    Sub CheckBoxesEnableAndClearTheirGroupsAndBrowseUsesTheProgramsFilter()
        Restart()
        Dim o = Options
        o.Show()
        Click(o.CheckBox202)
        Assert.True(o.GroupBox203.Enabled)
        Click(o.CheckBox2021)
        Assert.True(o.Button205.Enabled And o.TextBox1.Enabled)
        o.ComboBox201.Text = "MULTILOG"
        ChooseFile(ExampleFile())
        o.Button205.PerformClick()
        Assert.Equal("MULTILOG syntax files (*.mlg)|*.mlg|All Files (*.*)|*.*", o.OpenFileDialog1.Filter)
        Assert.Equal(ExampleFile(), o.TextBox1.Text)
        Click(o.CheckBox2021)
        Assert.False(o.Button205.Enabled Or o.TextBox1.Enabled)
        ' Clearing the input files clears the batch file; the batch file sets the input files.
        Click(o.CheckBox204)
        Click(o.CheckBox202)
        Assert.False(o.GroupBox203.Enabled Or o.CheckBox204.Checked)
        Click(o.CheckBox204)
        Assert.True(o.CheckBox202.Checked)
        Click(o.CheckBox203)
        Click(o.CheckBox2)
        Assert.True(o.GroupBox204.Enabled And o.GroupBox1.Enabled)
        Click(o.CheckBox203)
        Click(o.CheckBox2)
        Assert.False(o.GroupBox204.Enabled Or o.GroupBox1.Enabled)
        o.Close()
    End Sub

End Class
