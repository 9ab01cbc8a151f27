''' <summary>
''' Drives Form1 as a user would: it clicks the form's own controls and answers, in order, each
''' modal dialog that a click opens. Under Xvfb there is no window manager, so a dialog is found
''' among Application.OpenForms by a timer that ticks inside the dialog's own message loop.
''' </summary>
Friend Module Driver
    Function Open() As Form1
        Dim form As New Form1
        form.Show()
        Return form
    End Function

    Sub Click(form As Form, name As String, ParamArray answers() As Action(Of Form))
        Dim pending As New Queue(Of Action(Of Form))(answers)
        Dim seen As New List(Of Form)
        Dim fault As String = Nothing, waited As Integer
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim dialog = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f IsNot form AndAlso f.Visible)
                If dialog Is Nothing Then Exit Sub
                Try
                    If seen.Contains(dialog) Then
                        waited += 1
                        If waited = 40 Then Throw New Exception("The dialog stayed open: " & dialog.Text)
                        Exit Sub
                    End If
                    waited = 0
                    seen.Add(dialog)
                    If pending.Count = 0 Then Throw New Exception("Unexpected dialog: " & dialog.Text)
                    pending.Dequeue()(dialog)
                Catch ex As Exception
                    fault = If(fault, ex.Message)
                    dialog.Close()
                End Try
            End Sub
        timer.Start()
        CType(form.Controls(name), Button).PerformClick()
        timer.Dispose()
        Assert.Null(fault)
        Assert.Empty(pending)
    End Sub

    Function Press(button As String) As Action(Of Form)
        Return Sub(dialog) FindButton(dialog, button).PerformClick()
    End Function

    ''' <summary>Types a path into a file dialog and presses its Open or Save button.</summary>
    Function Pick(path As String, button As String) As Action(Of Form)
        Return Sub(dialog)
                   dialog.ActiveControl.Text = path
                   FindButton(dialog, button).PerformClick()
               End Sub
    End Function

    ''' <summary>Answers frmLoadPal with a first entry, after checking the highest one it allows.</summary>
    Function Start(entry As Integer, highest As Integer) As Action(Of Form)
        Return Sub(dialog)
                   Dim nudStart = CType(dialog.Controls("nudStart"), NumericUpDown)
                   Assert.Equal(highest, CInt(nudStart.Maximum))
                   nudStart.Value = entry
                   FindButton(dialog, "OK").PerformClick()
               End Sub
    End Function

    ''' <summary>Checks a message box's text (Mono keeps it in a private field) and presses a button.</summary>
    Function Message(text As String, button As String) As Action(Of Form)
        Return Sub(dialog)
                   Assert.Equal(text, dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog))
                   FindButton(dialog, button).PerformClick()
               End Sub
    End Function

    Private Function FindButton(parent As Control, text As String) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text = text Then Return c
            Dim inner = FindButton(c, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>Presses (OnMouseDown) or releases (OnMouseUp) the mouse on the diagram.</summary>
    Sub Mouse(form As Form, handler As String, x As Integer, y As Integer)
        GetType(Control).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.Controls("pnlDiagram"), {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ''' <summary>
    ''' The diagram as drawn. Old entry i is at (i * 16 + 8, 8), new entry j at (j * 16 + 8, 266),
    ''' and the old colour that lands on new entry j at (j * 16 + 8, 258).
    ''' </summary>
    Function Diagram(form As Form) As Bitmap
        Dim panel = form.Controls("pnlDiagram")
        Dim picture As New Bitmap(panel.Width, panel.Height)
        panel.DrawToBitmap(picture, New Rectangle(0, 0, panel.Width, panel.Height))
        Return picture
    End Function

    Function Row(form As Form, y As Integer) As List(Of Integer)
        Dim picture = Diagram(form)
        Return Enumerable.Range(0, 15).Select(Function(i) picture.GetPixel(i * 16 + 8, y).ToArgb()).ToList()
    End Function

    ''' <summary>The old test palette, as loaded: every channel keeps its top 3 bits only.</summary>
    Function OldColour(i As Integer) As Color
        Return Color.FromArgb((i Mod 8) * 32, (i \ 8) * 32 + 64, 224)
    End Function

    ''' <summary>The new test palette: old entries 14 to 5 in reverse, then five colours of its own.</summary>
    Function NewColour(j As Integer) As Color
        Return If(j < 10, OldColour(14 - j), Color.FromArgb(224, 224, (j - 10) * 32))
    End Function

    ''' <summary>The old palette in the new order, as auto-match leaves it.</summary>
    Function SavedColour(slot As Integer) As Color
        Return OldColour(If(slot < 10, 14 - slot, slot - 10))
    End Function

    Function Palette(colour As Func(Of Integer, Color), Optional count As Integer = 15) As IEnumerable(Of Color)
        Return Enumerable.Range(0, count).Select(colour)
    End Function

    Function Argb(colour As Func(Of Integer, Color)) As List(Of Integer)
        Return Palette(colour).Select(Function(c) c.ToArgb()).ToList()
    End Function

    Function TempFile(extension As String) As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & extension)
    End Function

    ''' <summary>A TPL or BIN file of the given colours, with low bits set that loading must drop.</summary>
    Function WriteTPL(colours As IEnumerable(Of Color)) As String
        Dim file = TempFile(".tpl")
        IO.File.WriteAllBytes(file, {&H54, &H50, &H4C, 0}.Concat(colours.SelectMany(Function(c) {c.R Or 31, c.G Or 31, c.B Or 31})).Select(Function(b) CByte(b)).ToArray())
        Return file
    End Function

    Function WriteBIN(colours As IEnumerable(Of Color)) As String
        Dim file = TempFile(".bin")
        IO.File.WriteAllBytes(file, colours.SelectMany(Function(c) {(c.B >> 4) Or &HF1, c.G Or &H10 Or (c.R >> 4) Or 1}).Select(Function(b) CByte(b)).ToArray())
        Return file
    End Function

    ''' <summary>Loads the old test palette (or the given one) from TPL and the new one from BIN.</summary>
    Sub LoadBoth(form As Form, Optional old As IEnumerable(Of Color) = Nothing)
        Click(form, "btnOldTPL", Pick(WriteTPL(If(old, Palette(AddressOf OldColour))), "Open"), Start(0, 0))
        Click(form, "btnNewBIN", Pick(WriteBIN(Palette(AddressOf NewColour)), "Open"), Start(0, 0))
    End Sub
End Module
