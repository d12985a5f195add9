Public Class Form1

    ' The item table that Dialog3 plots and Dialog4 scales. Items are numbered 1 to m; the second
    ' index of a, b, c and non runs 0 to 11. D is the scaling factor, 1.7 for the normal metric.
    Public D As Single = 1
    Public m As Integer
    Public itemID() As String
    Public model() As String
    Public cate() As Integer
    Public a(,), b(,), c(,), non(,) As Single

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If OpenFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim message As String = LoadItems(OpenFileDialog1.FileName)
        If message <> "" Then MsgBox(message, MsgBoxStyle.Exclamation, "Load items")
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Using plot As New Dialog3
            plot.ShowDialog(Me)
        End Using
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dialog4.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Reads an item file: one item a line, fields split by spaces, tabs or commas, as ID, model,
    ''' number of categories, then the model's parameters. Returns "" when the file loads, or the
    ''' message for the first bad line, and then the items loaded before stay as they were.
    ''' </summary>
    Friend Function LoadItems(ByVal fileName As String) As String
        Dim lines() As String = System.IO.File.ReadAllLines(fileName)
        Dim n As Integer
        Dim ids(lines.Length), models(lines.Length) As String
        Dim cats(lines.Length) As Integer
        Dim pa(lines.Length, 11), pb(lines.Length, 11), pc(lines.Length, 11), pn(lines.Length, 11) As Single
        For i As Integer = 0 To lines.Length - 1
            Dim f() As String = lines(i).Split(New Char() {" "c, ControlChars.Tab, ","c}, StringSplitOptions.RemoveEmptyEntries)
            If f.Length = 0 Then Continue For
            Dim bad As String = "Line " & (i + 1) & ": "
            Dim k, count As Integer
            If f.Length < 3 OrElse Not Integer.TryParse(f(2), k) OrElse k < 2 OrElse k > 10 Then
                Return bad & "the number of categories must be 2 to 10, after the ID and the model."
            End If
            Dim md As String = f(1).ToUpper
            Select Case md
                Case "1PLM", "2PLM", "3PLM"
                    ' One to three parameters, as the name counts them.
                    count = CInt(md.Substring(0, 1))
                    If k <> 2 Then Return bad & md & " items have 2 categories."
                Case "GRM", "GPCM", "RSM", "NON"
                    count = k
                Case "PCM"
                    count = k - 1
                Case "NRM"
                    count = 2 * k
                Case Else
                    Return bad & "unknown model " & f(1) & "."
            End Select
            If f.Length - 3 <> count Then Return bad & md & " with " & k & " categories needs " & count & " numbers."
            Dim v(count - 1) As Single
            For j As Integer = 0 To count - 1
                If Not Single.TryParse(f(j + 3), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v(j)) Then
                    Return bad & f(j + 3) & " is not a number."
                End If
            Next
            n = n + 1
            ids(n) = f(0)
            models(n) = md
            cats(n) = k
            Select Case md
                Case "1PLM"
                    pb(n, 1) = v(0)
                Case "2PLM", "3PLM"
                    pa(n, 1) = v(0)
                    pb(n, 1) = v(1)
                    If md = "3PLM" Then pc(n, 1) = v(2)
                Case "GRM", "GPCM"
                    pa(n, 1) = v(0)
                    For j As Integer = 1 To k - 1
                        pb(n, j) = v(j)
                    Next
                Case "PCM"
                    For j As Integer = 1 To k - 1
                        pb(n, j) = v(j - 1)
                    Next
                Case "RSM"
                    pb(n, 1) = v(0)
                    For j As Integer = 1 To k - 1
                        pc(n, j) = v(j)
                    Next
                Case "NRM"
                    For j As Integer = 1 To k
                        pa(n, j) = v(j - 1)
                        pb(n, j) = v(k + j - 1)
                    Next
                Case "NON"
                    For j As Integer = 1 To k
                        pn(n, j) = v(j - 1)
                    Next
            End Select
        Next
        If n = 0 Then Return "The file holds no items."
        m = n
        itemID = ids
        model = models
        cate = cats
        a = pa
        b = pb
        c = pc
        non = pn
        Label1.Text = m & " items loaded from " & fileName
        Button2.Enabled = True
        Return ""
    End Function

End Class
