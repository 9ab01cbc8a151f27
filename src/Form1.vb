''' <summary>
''' Remaps a 15-colour palette. The user loads an old and a new palette from TPL or BIN files and
''' drags from old-row cells to new-row cells, which edits Changes, the mapping from old slot to new
''' slot. Loading a new palette reseeds that mapping through AutoMatch. Converting a BIN artwork
''' file rewrites its 4-bit pixel values through Changes. The save buttons write the old colours
''' reordered into the new layout, using MakeBack's inverse of Changes, so Changes must stay a
''' permutation of 0 to 14.
''' </summary>
Public Class Form1
    Private OldPal(14) As Color
    Private NewPal(14) As Color
    ''' <summary>
    ''' Changes(i) is the new-palette column that old entry i maps to. It starts as the identity in
    ''' Form1_Load.
    ''' </summary>
    Private Changes(14) As Integer
    ''' <summary>
    ''' Column where a drag started on the old row, or -1 when no drag is pending.
    ''' </summary>
    Private Source As Integer = -1

    Private Sub pnlDiagram_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlDiagram.MouseDown
        ' A drag can only start on the old-palette row, y 0 to 16, in one of columns 0 to 14.
        If e.Y > 16 OrElse e.X \ 16 > 14 Then Exit Sub
        ' Columns are 16 pixels wide, so x = 40 picks column 2.
        Source = e.X \ 16
    End Sub

    Private Sub pnlDiagram_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlDiagram.MouseUp
        ' A drop only counts on the new-palette row, which starts at y 256, in one of columns 0 to 14.
        If e.Y < 256 OrElse e.X < 0 OrElse e.X \ 16 > 14 Then Exit Sub
        If Source = -1 Then Exit Sub
        ' Whichever old entry already points at the drop column takes over Source's previous
        ' target, so the mapping stays a permutation. From the identity, dragging old 2 to new 5
        ' gives Changes(5) = 2 and Changes(2) = 5.
        For i = 0 To 14
            If Changes(i) = e.X \ 16 Then
                Changes(i) = Changes(Source)
            End If
        Next
        Changes(Source) = e.X \ 16
        ' Cleared so that a release with no matching press on the old row changes nothing.
        Source = -1
        pnlDiagram.Invalidate()
    End Sub

    Private Sub pnlDiagram_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlDiagram.Paint
        ' The new row is painted first so the 4-pixel strips drawn later sit on top of each new
        ' cell, showing which old colour lands there.
        For i = 0 To 14
            Using NewBrush As New SolidBrush(NewPal(i))
                e.Graphics.FillRectangle(NewBrush, i * 16, 256, 16, 16)
            End Using
        Next
        For i = 0 To 14
            Using OldBrush As New SolidBrush(OldPal(i)), LinePen As New Pen(If(chkColoredLines.Checked, OldPal(i), Color.Black))
                e.Graphics.FillRectangle(OldBrush, i * 16, 0, 16, 16)
                ' Runs from the bottom centre of old cell i (y 16) to the top centre of its target
                ' new cell (y 256).
                e.Graphics.DrawLine(LinePen, i * 16 + 8, 16, Changes(i) * 16 + 8, 256)
                e.Graphics.FillRectangle(OldBrush, Changes(i) * 16, 256, 16, 4)
            End Using
        Next
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For i = 0 To 14
            Changes(i) = i
        Next
    End Sub

    Private Sub btnOldTPL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOldTPL.Click
        LoadTPL(OldPal)
        pnlDiagram.Invalidate()
    End Sub

    ''' <summary>
    ''' Expects a 4-byte header followed by 3-byte RGB entries, so a 52-byte file holds (52 - 4) \ 3
    ''' = 16 entries. The caller's array is left untouched on cancel or when the file is too short.
    ''' </summary>
    Private Sub LoadTPL(ByRef ar() As Color)
        With dlgOpen
            .Filter = "TPL files (*.tpl)|*.tpl"
            If .ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            Dim numEntries As Integer = CInt((My.Computer.FileSystem.GetFileInfo(.FileName).Length - 4) \ 3)
            If numEntries < 15 Then
                MsgBox("Not enough palette entries.")
                Exit Sub
            End If
            ' Caps the start entry so that start + 14 is still inside the file.
            frmLoadPal.nudStart.Maximum = numEntries - 15

            If (frmLoadPal.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel) Then Exit Sub
            Dim start As Integer = frmLoadPal.nudStart.Value
            Dim Bytes() As Byte = My.Computer.FileSystem.ReadAllBytes(.FileName)

            Dim R As Byte, G As Byte, B As Byte
            For i = 0 To 14
                ' Keeps only the top three bits of each channel, so &HFF becomes &HE0.
                R = Bytes((i + start) * 3 + 4) And &HE0
                G = Bytes((i + start) * 3 + 5) And &HE0
                B = Bytes((i + start) * 3 + 6) And &HE0
                ar(i) = Color.FromArgb(R, G, B)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Reads 2-byte entries over the whole file, so a 32-byte file gives 16 entries.
    ''' </summary>
    Private Sub LoadBIN(ByRef ar() As Color)
        With dlgOpen
            .Filter = "BIN files (*.bin)|*.bin"
            If .ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim numEntries As Integer = CInt(My.Computer.FileSystem.GetFileInfo(.FileName).Length \ 2)
            If numEntries < 15 Then
                MsgBox("Not enough palette entries.")
                Exit Sub
            End If
            frmLoadPal.nudStart.Maximum = numEntries - 15

            If (frmLoadPal.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel) Then Exit Sub
            Dim start As Integer = frmLoadPal.nudStart.Value
            Dim Bytes() As Byte = My.Computer.FileSystem.ReadAllBytes(.FileName)
            Dim R As Byte, G As Byte, B As Byte
            For i = 0 To 14
                ' The second byte of a pair holds green in its high nibble and red in its low
                ' nibble. The first byte holds blue in its low nibble. Bit 0 of each nibble is
                ' dropped, so bytes &H0E, &HEE give R = G = B = &HE0.
                R = (Bytes((i + start) * 2 + 1) And &HE) << 4
                G = Bytes((i + start) * 2 + 1) And &HE0
                B = (Bytes((i + start) * 2) And &HE) << 4
                ar(i) = Color.FromArgb(R, G, B)
            Next
        End With
    End Sub

    Private Sub btnNewTPL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewTPL.Click
        LoadTPL(NewPal)
        ' Reseeds the mapping so that identical colours line up before any manual edits.
        AutoMatch()
        pnlDiagram.Invalidate()
    End Sub

    Private Sub btnConvertArt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConvertArt.Click
        Dim FileName As String
        Dim DestFile As String
        With dlgOpen
            .Filter = "BIN files (*.bin)|*.bin"
            If .ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            FileName = .FileName
        End With
        Dim response As MsgBoxResult = MsgBox("Overwrite source file with converted artwork?", MsgBoxStyle.YesNoCancel)
        If response = MsgBoxResult.Cancel Then Exit Sub
        If response = MsgBoxResult.Yes Then
            DestFile = FileName
        Else
            With dlgSave
                .Filter = "BIN files (*.bin)|*.bin"
                If .ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
                DestFile = .FileName
            End With
        End If
        Dim Bytes() As Byte = My.Computer.FileSystem.ReadAllBytes(FileName)
        ' Each byte holds two pixel values. Value 0 is left alone, and value n becomes Changes(n -
        ' 1) + 1. With Changes(2) = 5 and Changes(1) = 0, the byte &H23 becomes &H26 and then
        ' &H16. The low nibble is rewritten first, but the high-nibble step reads only the high
        ' bits, so the order does not matter.
        For i = 0 To UBound(Bytes)
            If (Bytes(i) And &HF) <> 0 Then
                Bytes(i) = (Bytes(i) And &HF0) Or (Changes((Bytes(i) And &HF) - 1) + 1)
            End If
            If (Bytes(i) And &HF0) <> 0 Then
                Bytes(i) = (Bytes(i) And &HF) Or ((Changes(((Bytes(i) And &HF0) >> 4) - 1) + 1) << 4)
            End If
        Next
        My.Computer.FileSystem.WriteAllBytes(DestFile, Bytes, False)
    End Sub

    Private Sub btnOldBIN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOldBIN.Click
        LoadBIN(OldPal)
        pnlDiagram.Invalidate()
    End Sub

    Private Sub btnNewBIN_Click(sender As System.Object, e As System.EventArgs) Handles btnNewBIN.Click
        LoadBIN(NewPal)
        AutoMatch()
        pnlDiagram.Invalidate()
    End Sub

    ''' <summary>
    ''' First pass: each old entry takes the lowest still-unused new slot with an identical colour,
    ''' so duplicate colours claim different slots. Second pass: unmatched old entries get the
    ''' leftover slots in ascending order. remUnused always holds as many slots as there are
    ''' unmatched entries, so remUnused(0) exists whenever it is read.
    ''' </summary>
    Private Sub AutoMatch()
        Dim remUnused As New List(Of Integer)
        For i = 0 To 14
            remUnused.Add(i)
        Next

        For i = 0 To 14
            Changes(i) = -1
            For j = 0 To 14
                If OldPal(i) = NewPal(j) AndAlso remUnused.Contains(j) Then
                    Changes(i) = j
                    remUnused.Remove(j)
                    Exit For
                End If
            Next
        Next

        For i = 0 To 14
            If Changes(i) = -1 Then
                Changes(i) = remUnused(0)
                remUnused.RemoveAt(0)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds the inverse of Changes, giving ar(new slot) = old entry. Slots that no entry maps to
    ''' keep their prior value.
    ''' </summary>
    Private Sub MakeBack(ByRef ar() As Integer)
        For i = 0 To 14
            ar(Changes(i)) = i
        Next
    End Sub

    Private Sub btnSaveTPL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveTPL.Click
        ' The first entry at offsets 4 to 6 stays zero, and new slot i is written as entry i + 1.
        ' This lines up with pixel value i + 1 in the conversion.
        Dim bytes(51) As Byte
        Dim pos(14) As Integer
        MakeBack(pos)

        bytes(0) = &H54 'T
        bytes(1) = &H50 'P
        bytes(2) = &H4C 'L
        For i = 0 To 14
            ' Writes the old colour that maps to new slot i, so the file is the old palette laid
            ' out in the new order.
            bytes(i * 3 + 7) = OldPal(pos(i)).R
            bytes(i * 3 + 8) = OldPal(pos(i)).G
            bytes(i * 3 + 9) = OldPal(pos(i)).B
        Next

        With dlgSave
            .Filter = "TPL files (*.tpl)|*.tpl"
            If .ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            My.Computer.FileSystem.WriteAllBytes(.FileName, bytes, False)
        End With
    End Sub

    Private Sub btnSaveBIN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveBIN.Click
        ' Entry 0 at bytes 0 and 1 stays zero, and slot i goes to bytes i * 2 + 2 and i * 2 + 3.
        Dim bytes(31) As Byte
        Dim pos(14) As Integer
        MakeBack(pos)

        For i = 0 To 14
            ' Packs colours in the same layout LoadBIN reads. R = &HE0, G = &H40, B = &H20 becomes
            ' bytes &H02 and &H4E.
            bytes(i * 2 + 2) = OldPal(pos(i)).B >> 4
            bytes(i * 2 + 3) = OldPal(pos(i)).G Or (OldPal(pos(i)).R >> 4)
        Next

        With dlgSave
            .Filter = "BIN files (*.bin)|*.bin"
            If .ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            My.Computer.FileSystem.WriteAllBytes(.FileName, bytes, False)
        End With
    End Sub

    Private Sub btnSaveASM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveASM.Click
        ' The label is the current tick count in 16 hex digits.
        Dim s As String = "Pal_" & Hex(Now.Ticks).PadLeft(16, "0") & ":"
        Dim pos(14) As Integer
        MakeBack(pos)
        ' Writes 16 words, four per dc.w line: word 0 is $0000 and words 1 to 15 are slots 0 to
        ' 14.
        For i = 0 To 15
            Dim h As String
            If i <> 0 Then
                ' The word is B << 4 Or G Or R >> 4, so B = &H20, G = &H40, R = &HE0 gives $024E.
                h = "$" & Hex((CUShort(OldPal(pos(i - 1)).B) << 4) Or (OldPal(pos(i - 1)).G Or (OldPal(pos(i - 1)).R >> 4))).PadLeft(4, "0")
            Else
                h = "$0000"
            End If
            If (i Mod 4) = 0 Then
                s &= vbCrLf & vbTab & vbTab & "dc.w" & vbTab & h
            Else
                s &= ", " & h
            End If
        Next

        With dlgSave
            .Filter = "ASM files (*.asm)|*.asm"
            If .ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            My.Computer.FileSystem.WriteAllText(.FileName, s, False)
        End With

    End Sub

    Private Sub chkColoredLines_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkColoredLines.CheckedChanged
        ' Repaints so the lines switch between their old-palette colour and black.
        pnlDiagram.Invalidate()
    End Sub
End Class
