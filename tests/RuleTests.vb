''' <summary>The rules and error paths that the jobs rest on.</summary>
Public Class RuleTests
    <Fact>
    Sub TooFewEntriesSaysSoAndLoadsNothing()
        Using form = Open()
            Dim before = Row(form, 8)
            ' Fourteen colours, one short of fifteen, are refused by both loaders.
            Click(form, "btnOldTPL", Pick(WriteTPL(Palette(AddressOf OldColour, 14)), "Open"), Message("Not enough palette entries.", "OK"))
            Click(form, "btnOldBIN", Pick(WriteBIN(Palette(AddressOf OldColour, 14)), "Open"), Message("Not enough palette entries.", "OK"))
            Assert.Equal(before, Row(form, 8))
        End Using
    End Sub

    <Fact>
    Sub CancelInEitherDialogLoadsNothing()
        Using form = Open()
            Dim before = Row(form, 8)
            Dim file = WriteTPL(Palette(AddressOf OldColour))
            ' Cancelling the file dialog must open no start dialog.
            Click(form, "btnOldTPL", Press("Cancel"))
            ' Cancelling the start dialog must also keep row 8.
            Click(form, "btnOldTPL", Pick(file, "Open"), Press("Cancel"))
            Click(form, "btnOldBIN", Pick(WriteBIN(Palette(AddressOf OldColour)), "Open"), Press("Cancel"))
            Assert.Equal(before, Row(form, 8))
        End Using
    End Sub

    <Fact>
    Sub SavedTPLAndBINReadBackFromEntryOne()
        Using form = Open()
            LoadBoth(form)
            Dim tpl = TempFile(".tpl"), bin = TempFile(".bin")
            Click(form, "btnSaveTPL", Pick(tpl, "Save"))
            Click(form, "btnSaveBIN", Pick(bin, "Save"))
            Dim expected = Argb(AddressOf SavedColour)
            Click(form, "btnOldTPL", Pick(tpl, "Open"), Start(1, 1))
            Assert.Equal(expected, Row(form, 8))
            ' Another palette goes in first, so the BIN check cannot pass on the row the TPL load
            ' left.
            Click(form, "btnOldBIN", Pick(WriteBIN(Palette(AddressOf OldColour)), "Open"), Start(0, 0))
            Click(form, "btnOldBIN", Pick(bin, "Open"), Start(1, 1))
            Assert.Equal(expected, Row(form, 8))
        End Using
    End Sub

    <Fact>
    Sub DragCountsOnlyFromTheOldRowToTheNewRow()
        Using form = Open()
            LoadBoth(form)
            Dim before = Row(form, 258)
            ' A press at y 100 falls between the rows.
            Mouse(form, "OnMouseDown", 8, 100)
            Mouse(form, "OnMouseUp", 56, 264)
            Assert.Equal(before, Row(form, 258))
            Mouse(form, "OnMouseDown", 8, 8)
            ' A release at y 200 falls short of the new row.
            Mouse(form, "OnMouseUp", 56, 200)
            Assert.Equal(before, Row(form, 258))
        End Using
    End Sub

    <Fact>
    Sub ConvertArtNoSavesElsewhereAndCancelWritesNothing()
        Using form = Open()
            LoadBoth(form)
            Dim source = TempFile(".bin"), destination = TempFile(".bin")
            ' One byte holds pixels 1 and 15, old 0 and old 14, which become 11 and 1, giving
            ' &HB1.
            IO.File.WriteAllBytes(source, {&H1F})
            ' Cancel leaves the source untouched and asks nothing further.
            Click(form, "btnConvertArt", Pick(source, "Open"), Message("Overwrite source file with converted artwork?", "Cancel"))
            ' No asks for a destination through a save dialog.
            Click(form, "btnConvertArt", Pick(source, "Open"), Message("Overwrite source file with converted artwork?", "No"), Pick(destination, "Save"))
            Assert.Equal(New Byte() {&H1F}, IO.File.ReadAllBytes(source))
            Assert.Equal(New Byte() {&HB1}, IO.File.ReadAllBytes(destination))
        End Using
    End Sub
End Class
