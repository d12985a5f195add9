''' <summary>
''' A modal dialog of options: OK and Cancel set DialogResult and close it, and the check-box
''' handlers enable or disable the controls that depend on each box. Click handlers react only to
''' the user, while CheckBox204 forces CheckBox202 on from code. Button205 picks a syntax file,
''' filtered by the program named in ComboBox201, into TextBox1, and CheckBox1 writes 1.7 or 1 to
''' form1.D.
''' </summary>
Public Class Dialog4

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The caller of ShowDialog reads this value back once Close ends the dialog.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Handles Click, not CheckedChanged, so it runs only on user clicks; setting Checked from
    ''' code, as CheckBox204 does, leaves GroupBox203 as it was.
    ''' </summary>
    Private Sub CheckBox202_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox202.Click
        If CheckBox202.Checked = True Then
            GroupBox203.Enabled = True
        Else
            GroupBox203.Enabled = False
            ' A batch file needs the input files, so clearing this clears it too; CheckBox204 keeps
            ' the reverse rule.
            CheckBox204.Checked = False
        End If
    End Sub


    ''' <summary>
    ''' The browse button and the path box are enabled together, so a path can be picked or typed
    ''' only while this is checked; unchecking keeps the text already in TextBox1.
    ''' </summary>
    Private Sub CheckBox2021_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2021.Click
        If CheckBox2021.Checked = True Then
            Button205.Enabled = True
            TextBox1.Enabled = True
        Else
            Button205.Enabled = False
            TextBox1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' This handles CheckedChanged, so it also runs when CheckBox202's handler clears it from code.
    ''' Only the checked branch acts, so that clearing does not cycle back.
    ''' </summary>
    Private Sub CheckBox204_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox204.CheckedChanged
        If CheckBox204.Checked = True Then
            CheckBox202.Checked = True
        End If
    End Sub

    Private Sub CheckBox203_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox203.Click

        If CheckBox203.Checked = True Then
            GroupBox204.Enabled = True
        Else
            GroupBox204.Enabled = False
        End If
    End Sub

    Private Sub Button205_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button205.Click
        ' If the text matches none of the three names, Filter keeps whatever value it already had.
        If ComboBox201.Text = "PARSCALE" Then
            OpenFileDialog1.Filter = "PARSCALE syntax files (*.psl)|*.psl|All Files (*.*)|*.*"
        End If
        If ComboBox201.Text = "MULTILOG" Then
            OpenFileDialog1.Filter = "MULTILOG syntax files (*.mlg)|*.mlg|All Files (*.*)|*.*"
        End If
        If ComboBox201.Text = "BILOG-MG" Then
            OpenFileDialog1.Filter = "BILOG-MG syntax files (*.blm)|*.blm|All Files (*.*)|*.*"
        End If
        ' FileName is cleared first, so a cancelled dialog leaves TextBox1 empty rather than
        ' holding the previous pick.
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.ShowDialog()
        TextBox1.Text = OpenFileDialog1.FileName

    End Sub

    Private Sub CheckBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.Click
        If CheckBox2.Checked Then
            GroupBox1.Enabled = True
        Else
            GroupBox1.Enabled = False

        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' This handles CheckedChanged, so it also runs when Checked is set from code, not only on
        ' clicks.
        If CheckBox1.Checked Then
            form1.D = 1.7
        Else
            form1.D = 1
        End If
    End Sub
End Class
