<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>One test for each job, driving Form1 through its own buttons and dialogs.</summary>
Public Class JobTests
    ''' <summary>
    ''' Runs the program's own entry point, which blocks in its message loop; a timer ticking inside
    ''' that loop reads the last visible form's title, checks its diagram, then closes the form so
    ''' the entry point can return.
    ''' </summary>
    <Fact>
    Sub TheProgramOpensForm1WithStraightLines()
        Dim title As String = Nothing, straight As Boolean
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible)
                If form Is Nothing Then Exit Sub
                ' Stopping first keeps later ticks from firing while the form closes.
                timer.Stop()
                title = form.Text
                If TypeOf form Is Form1 Then
                    ' Unchecked, every line is drawn in black, so one colour test covers all
                    ' fifteen lines.
                    CType(form.Controls("chkColoredLines"), CheckBox).Checked = False
                    Dim picture = Diagram(form)
                    ' Row y 136 lies between the two rows: each entry's centre (i * 16 + 8) must
                    ' be black there and the pixel four to its left must not be, which holds when
                    ' old entry i joins new entry i by a narrow vertical line.
                    straight = Enumerable.Range(0, 15).All(Function(i) picture.GetPixel(i * 16 + 8, 136).ToArgb() = Color.Black.ToArgb() AndAlso picture.GetPixel(i * 16 + 4, 136).ToArgb() <> Color.Black.ToArgb())
                End If
                form.Close()
            End Sub
        timer.Start()
        ' The empty array stands in as the entry point's command-line arguments.
        GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
        timer.Dispose()
        Assert.Equal("Palette Converter", title)
        Assert.True(straight)
    End Sub

    <Fact>
    Sub LoadTPLReadsFifteenMaskedColours()
        Using form = Open()
            ' Seventeen entries, two white ones first; 17 - 15 = 2 is the highest start allowed,
            ' and starting there skips the whites.
            Dim file = WriteTPL(Palette(Function(i) If(i < 2, Color.White, OldColour(i - 2)), 17))
            Click(form, "btnOldTPL", Pick(file, "Open"), Start(2, 2))
            ' Row 8 is the old row; WriteTPL set each channel's low five bits, so equality with
            ' OldColour shows loading drops them.
            Assert.Equal(Argb(AddressOf OldColour), Row(form, 8))
        End Using
    End Sub

    <Fact>
    Sub LoadBINReadsFifteenMaskedColours()
        Using form = Open()
            ' Exactly fifteen entries leave 0 as the only start.
            Click(form, "btnOldBIN", Pick(WriteBIN(Palette(AddressOf OldColour)), "Open"), Start(0, 0))
            Assert.Equal(Argb(AddressOf OldColour), Row(form, 8))
        End Using
    End Sub

    <Fact>
    Sub LoadingANewPaletteMatchesColoursThenFillsTheLowestUnused()
        Using form = Open()
            LoadBoth(form)
            ' New entries 0 to 9 match old 14 to 5 exactly; new 10 to 14 have no match and take
            ' the unused old 0 to 4 in ascending order, which is SavedColour.
            Assert.Equal(Argb(AddressOf SavedColour), Row(form, 258))
            Assert.Equal(Argb(AddressOf NewColour), Row(form, 266))
            ' Two old entries of one colour take two different new entries.
            Dim twin = Palette(Function(i) OldColour(If(i = 13, 14, i)))
            ' Old 13 now has old 14's colour, so both match new entry 0; sorting compares only
            ' which colours land, so neither copy may be lost.
            LoadBoth(form, twin)
            Assert.Equal(twin.Select(Function(c) c.ToArgb()).OrderBy(Function(c) c), Row(form, 258).OrderBy(Function(c) c))
        End Using
    End Sub

    <Fact>
    Sub DraggingSwapsTheTwoTargets()
        Using form = Open()
            LoadBoth(form)
            ' Old 0 goes to new 10 and old 11 to new 3; the drag swaps them.
            Mouse(form, "OnMouseDown", 8, 8)
            ' x 56 is new entry 3 (3 * 16 + 8); y 264 is in the new row.
            Mouse(form, "OnMouseUp", 56, 264)
            Dim landed = Row(form, 258)
            Assert.Equal(OldColour(0).ToArgb(), landed(3))
            Assert.Equal(OldColour(11).ToArgb(), landed(10))
            ' A swap keeps the same fifteen colours, only in other places.
            Assert.Equal(Argb(AddressOf OldColour).OrderBy(Function(c) c), landed.OrderBy(Function(c) c))
            ' A press right of entry 14, or a release past either edge, moves nothing.
            Mouse(form, "OnMouseDown", 250, 8)
            Mouse(form, "OnMouseUp", 56, 264)
            Mouse(form, "OnMouseDown", 8, 8)
            ' x 300 is past the right edge and -20 past the left.
            Mouse(form, "OnMouseUp", 300, 264)
            Mouse(form, "OnMouseUp", -20, 264)
            Assert.Equal(landed, Row(form, 258))
        End Using
    End Sub

    <Fact>
    Sub ColoredLinesUseTheOldColoursOrBlack()
        Using form = Open()
            Click(form, "btnOldTPL", Pick(WriteTPL(Palette(AddressOf OldColour)), "Open"), Start(0, 0))
            ' With coloured lines on, old entry 5's straight line takes its colour at the
            ' midpoint.
            Assert.Equal(OldColour(5).ToArgb(), Diagram(form).GetPixel(5 * 16 + 8, 136).ToArgb())
            CType(form.Controls("chkColoredLines"), CheckBox).Checked = False
            Assert.Equal(Color.Black.ToArgb(), Diagram(form).GetPixel(5 * 16 + 8, 136).ToArgb())
        End Using
    End Sub

    <Fact>
    Sub SaveTPLWritesTheOldPaletteInTheNewOrder()
        Using form = Open()
            LoadBoth(form)
            Dim file = TempFile(".tpl")
            Click(form, "btnSaveTPL", Pick(file, "Save"))
            ' A four-byte header, then three zero bytes for entry 0, then fifteen RGB triples;
            ' masked channels keep their values as loaded.
            Dim expected As New List(Of Byte) From {&H54, &H50, &H4C, 0, 0, 0, 0}
            For slot = 0 To 14
                expected.AddRange({SavedColour(slot).R, SavedColour(slot).G, SavedColour(slot).B})
            Next
            Assert.Equal(expected, IO.File.ReadAllBytes(file))
        End Using
    End Sub

    <Fact>
    Sub SaveBINWritesTheOldPaletteInTheNewOrder()
        Using form = Open()
            LoadBoth(form)
            Dim file = TempFile(".bin")
            Click(form, "btnSaveBIN", Pick(file, "Save"))
            ' Entry 0 is two zero bytes; then B >> 4, then G Or (R >> 4), e.g. (32, 96, 224) gives
            ' &H0E, &H62.
            Dim expected As New List(Of Byte) From {0, 0}
            For slot = 0 To 14
                expected.AddRange({CByte(SavedColour(slot).B >> 4), CByte(SavedColour(slot).G Or (SavedColour(slot).R >> 4))})
            Next
            Assert.Equal(expected, IO.File.ReadAllBytes(file))
        End Using
    End Sub

    <Fact>
    Sub SaveASMWritesFourLinesOfWords()
        Using form = Open()
            LoadBoth(form)
            Dim file = TempFile(".asm")
            Click(form, "btnSaveASM", Pick(file, "Save"))
            ' Each word is $0 then one hex digit each for B, G, R; SavedColour(0) = OldColour(14)
            ' = (192, 96, 224) gives $0E6C.
            Dim words = Enumerable.Range(0, 15).Select(Function(slot) String.Format("$0{0:X}{1:X}{2:X}", SavedColour(slot).B >> 4, SavedColour(slot).G >> 4, SavedColour(slot).R >> 4)).ToList()
            ' Entry 0 makes sixteen words, four lines of four.
            words.Insert(0, "$0000")
            Dim lines = IO.File.ReadAllText(file).Split({vbCrLf}, StringSplitOptions.None)
            Assert.Matches("^Pal_[0-9A-F]{16}:$", lines(0))
            Assert.Equal(Enumerable.Range(0, 4).Select(Function(n) vbTab & vbTab & "dc.w" & vbTab & String.Join(", ", words.Skip(n * 4).Take(4))), lines.Skip(1))
        End Using
    End Sub

    <Fact>
    Sub ConvertArtRewritesPixelsInPlace()
        Using form = Open()
            LoadBoth(form)
            ' Pixel 1 (old 0) becomes 11, pixel 15 (old 14) becomes 1, pixel 6 (old 5) becomes 10, 0 stays.
            Dim file = TempFile(".bin")
            ' Each byte holds two pixels; value v names old entry v - 1 and becomes one more than
            ' the new slot it landed on: old 0 is at slot 10, so 1 becomes &HB.
            IO.File.WriteAllBytes(file, {&H0, &H10, &H1, &HF6, &H60})
            ' Yes writes back into the source with no save dialog.
            Click(form, "btnConvertArt", Pick(file, "Open"), Message("Overwrite source file with converted artwork?", "Yes"))
            Assert.Equal(New Byte() {&H0, &HB0, &HB, &H1A, &HA0}, IO.File.ReadAllBytes(file))
        End Using
    End Sub
End Class
