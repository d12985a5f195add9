<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Acts in the program's windows as a user does, from inside the message loop of the window or
''' dialog that the test opens next.
''' </summary>
Module Ui

    ''' <summary>The main window and the Options dialog as the program reaches them: My.Forms.</summary>
    ReadOnly Property MainForm As Global.WinGen.Form1
        Get
            Return Global.WinGen.My.MyProject.Forms.Form1
        End Get
    End Property

    ReadOnly Property Options As Global.WinGen.Dialog4
        Get
            Return Global.WinGen.My.MyProject.Forms.Dialog4
        End Get
    End Property

    ''' <summary>A new program: the default instances of the last test are thrown away.</summary>
    Sub Restart()
        Global.WinGen.My.MyProject.Forms.Form1 = Nothing
        Global.WinGen.My.MyProject.Forms.Dialog4 = Nothing
    End Sub

    Function ExampleFile() As String
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "items.txt")
    End Function

    ''' <summary>Runs action once, on the next tick of the message loop that the caller enters next.</summary>
    Sub Later(ByVal action As Action)
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               t.Stop()
                               t.Dispose()
                               action()
                           End Sub
        t.Start()
    End Sub

    ''' <summary>The window opened last.</summary>
    Function TopForm() As Form
        Return Application.OpenForms(Application.OpenForms.Count - 1)
    End Function

    ''' <summary>
    ''' In the file dialog that opens next, types fileName and presses Open or Save; offered gets
    ''' the file name that the dialog showed first.
    ''' </summary>
    Sub ChooseFile(ByVal fileName As String, Optional ByVal offered As Action(Of String) = Nothing)
        Later(Sub()
                  Dim box As Control = Find(TopForm(), Function(c) c.GetType() Is GetType(ComboBox) AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)
                  If offered IsNot Nothing Then offered(box.Text)
                  box.Text = fileName
                  CType(Find(TopForm(), Function(c) c.Text = "Open" OrElse c.Text = "Save"), Button).PerformClick()
              End Sub)
    End Sub

    Function Find(ByVal parent As Control, ByVal fits As Func(Of Control, Boolean)) As Control
        For Each c As Control In parent.Controls
            If fits(c) Then Return c
            Dim inner As Control = Find(c, fits)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>A user's click on a check box: it toggles the box and raises Click.</summary>
    Sub Click(ByVal box As CheckBox)
        GetType(CheckBox).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>What the control shows on the screen, drawn by its own Paint handlers.</summary>
    Function Snapshot(ByVal c As Control) As Bitmap
        Dim bmp As New Bitmap(c.Width, c.Height)
        c.DrawToBitmap(bmp, New Rectangle(0, 0, c.Width, c.Height))
        Return bmp
    End Function

    ''' <summary>The colour of the darkest pixel at x between y1 and y2, or White if none.</summary>
    Function Darkest(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y1 As Integer, ByVal y2 As Integer) As Color
        Darkest = Color.White
        For y As Integer = y1 To y2
            Dim p As Color = bmp.GetPixel(x, y)
            If CInt(p.R) + p.G + p.B < CInt(Darkest.R) + Darkest.G + Darkest.B Then Darkest = p
        Next
    End Function

    ''' <summary>Which of the named colours p is a shade of (a line drawn with some white blended in).</summary>
    Function Nearest(ByVal p As Color, ByVal ParamArray names() As Color) As Color
        Dim best As Color = Color.Empty, bestDistance As Double = Double.MaxValue
        For Each n As Color In names
            For w As Double = 0 To 0.5 Step 0.05
                Dim d As Double = Math.Abs(p.R - (n.R + (255 - n.R) * w)) + Math.Abs(p.G - (n.G + (255 - n.G) * w)) + Math.Abs(p.B - (n.B + (255 - n.B) * w))
                If d < bestDistance Then bestDistance = d : best = n
            Next
        Next
        Return best
    End Function

End Module
