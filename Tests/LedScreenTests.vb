Imports InstrumentationLib

''' <summary>
''' The LED screen, its editor and the cursors, on a form as a program joins them.
''' The screen is 161 px square, so each cell is 10 px and cell (i, j) centres at (10j+5, 10i+5).
''' </summary>
Public Class LedScreenTests
    ''' <summary>
    ''' Each test starts from a fresh screen. The default name "screen" is the one the editor tests
    ''' bind to through LedScreenName. At 161 px the cells are 10 px, which the click coordinates
    ''' below rely on.
    ''' </summary>
    Private Shared Function NewScreen(Optional ByVal name As String = "screen") As LedScreenMulticolor
        Return New LedScreenMulticolor() With {.Name = name, .Size = New Size(161, 161)}
    End Function

    Private Shared Function Board(ByVal screen As LedScreenMulticolor) As PictureBox
        ' Mouse input goes to this inner picture box rather than the screen control, so clicks and
        ' moves are raised on it. It is read by reflection because the part is not public.
        Return Part(Of PictureBox)(screen, "boardLedScreen")
    End Function

    Private Shared Function Cell(ByVal screen As LedScreenMulticolor, ByVal i As Integer, ByVal j As Integer) As Color
        ' Colours are stored row by row with 16 cells per row, so cell (2, 3) is index 2*16+3 =
        ' 35.
        Return screen.LedColors(i * 16 + j)
    End Function

    ''' <summary>
    ''' Every cell Gray but the ones given, as (i, j, colour) triples.
    ''' </summary>
    Private Shared Sub Draw(ByVal screen As LedScreenMulticolor, ByVal ParamArray cells() As Object)
        ' The bound 255 gives 256 elements, one per cell. Every cell starts Gray, so a transform
        ' or fill only has the listed cells to move.
        Dim colors(255) As Color
        For k As Integer = 0 To 255
            colors(k) = Color.Gray
        Next
        ' The arguments are flat (i, j, colour) triples, so their count must be a multiple of
        ' three or the last read runs past the end.
        For k As Integer = 0 To cells.Length - 1 Step 3
            colors(CInt(cells(k)) * 16 + CInt(cells(k + 1))) = CType(cells(k + 2), Color)
        Next
        ' The whole grid goes in through the LedColors setter in a single assignment.
        screen.LedColors = colors
    End Sub

    Private Shared Sub ClickAt(ByVal screen As LedScreenMulticolor, ByVal x As Integer, ByVal y As Integer)
        ' A left-button press with one click, as a single tap on the board arrives.
        Raise(Board(screen), "OnMouseDown", Mouse(x, y))
    End Sub

    <Fact>
    Public Sub AClickAtACellsCentrePaintsThatCell()
        Dim screen As LedScreenMulticolor = NewScreen()
        Using Host(screen)
            Dim changes As Integer = 0
            ' The counter is attached after the form is shown, so only the click below can add to
            ' it.
            AddHandler screen.LedColorsChanged, Sub(sender, e) changes += 1
            screen.ActiveColorPaint = screen.Color2
            ' (35, 25) is column 35/10 = 3 and row 25/10 = 2, the centre of cell (2, 3), which is
            ' painted with the active Red.
            ClickAt(screen, 35, 25)
            Assert.Equal(Color.Red, Cell(screen, 2, 3))
            Assert.Equal(1, changes)
            ' The next cell keeps Color.Empty, the value a grid holds before anything is drawn.
            Assert.Equal(Color.Empty, Cell(screen, 2, 4))
        End Using
    End Sub

    <Fact>
    Public Sub AfterAResizeAPointInACellsCircleFindsItAndOneBetweenCellsFindsNone()
        Dim screen As LedScreenMulticolor = NewScreen()
        Using Host(screen)
            ' 321 px gives 20-px cells, twice the 10 px of the 161-px screen, so centres move to
            ' (20j+10, 20i+10).
            screen.Size = New Size(321, 321)
            Assert.Equal(20.0, screen.maxWidthLed)
            Assert.Equal(20.0, screen.maxHeightLed)
            Dim changes As Integer = 0
            AddHandler screen.LedColorsChanged, Sub(sender, e) changes += 1
            ' (40, 40) lies exactly between the centres 30 and 50 of rows and columns 1 and 2,
            ' inside no cell's circle, so nothing changes.
            ClickAt(screen, 40, 40)
            Assert.Equal(0, changes)
            ' (52, 27) is about 3.6 px from the centre (50, 30) of cell (1, 2). The cell goes from
            ' Empty to the default active Gray, raising one event.
            ClickAt(screen, 52, 27)
            Assert.Equal(Color.Gray, Cell(screen, 1, 2))
            Assert.Equal(1, changes)
        End Using
    End Sub

    <Fact>
    Public Sub AClickOnACellOfTheActiveColourMovesOnToTheNextColourButADragLeavesIt()
        Dim screen As LedScreenMulticolor = NewScreen()
        Using Host(screen)
            Draw(screen)
            ' The pointer passes over the cell before the press, as a real click would.
            Raise(Board(screen), "OnMouseMove", Hover(15, 15))
            ' The cell is already Gray, the active colour, so the active colour moves on to Red
            ' and the cell takes it.
            ClickAt(screen, 15, 15)
            Assert.Equal(Color.Red, screen.ActiveColorPaint)
            Assert.Equal(Color.Red, Cell(screen, 1, 1))
            ' A drag, as Mono reports it: the button's click count comes with each move.
            Raise(Board(screen), "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 1, 25, 15, 0))
            ' Moving back onto the now-Red cell (1, 1) during the drag must not advance the active
            ' colour as a click would.
            Raise(Board(screen), "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 1, 15, 15, 0))
            Assert.Equal(Color.Red, Cell(screen, 1, 2))
            Assert.Equal(Color.Red, Cell(screen, 1, 1))
            Assert.Equal(Color.Red, screen.ActiveColorPaint)
            ' White wraps round to Gray.
            screen.ActiveColorPaint = screen.Color8
            Draw(screen, 0, 0, Color.White)
            Raise(Board(screen), "OnMouseMove", Hover(5, 5))
            ' Cell (0, 0) is White, the active colour, so the click advances from White, the last
            ' palette entry, round to Gray.
            ClickAt(screen, 5, 5)
            Assert.Equal(Color.Gray, screen.ActiveColorPaint)
        End Using
    End Sub

    <Fact>
    Public Sub FillModeFloodsOneColourUpToOtherColoursWithTheFillCursorUntilEscape()
        Dim screen As LedScreenMulticolor = NewScreen()
        Using Host(screen)
            Dim editCursor As Cursor = screen.Cursor
            Assert.NotEqual(Cursors.Default, editCursor)
            ' A Red column at j = 5 splits the Gray grid into a left part of columns 0 to 4 and a
            ' right part of columns 6 to 15.
            Draw(screen, 0, 5, Color.Red, 1, 5, Color.Red, 2, 5, Color.Red, 3, 5, Color.Red, 4, 5, Color.Red, 5, 5, Color.Red, 6, 5, Color.Red, 7, 5, Color.Red,
                 8, 5, Color.Red, 9, 5, Color.Red, 10, 5, Color.Red, 11, 5, Color.Red, 12, 5, Color.Red, 13, 5, Color.Red, 14, 5, Color.Red, 15, 5, Color.Red)
            screen.ActiveColorPaint = screen.Color3
            ' This call enters fill mode, which shows with a cursor different from the edit
            ' cursor.
            screen.SetForegroundclick()
            Dim fillCursor As Cursor = screen.Cursor
            Assert.NotSame(editCursor, fillCursor)
            ' (5, 5) is cell (0, 0). The flood turns only the Gray left part Lime and stops at the
            ' Red column, so column 6 stays Gray.
            ClickAt(screen, 5, 5)
            For i As Integer = 0 To 15
                Assert.Equal(Color.Lime, Cell(screen, i, 4))
                Assert.Equal(Color.Red, Cell(screen, i, 5))
                Assert.Equal(Color.Gray, Cell(screen, i, 6))
            Next
            ' Fill mode stays on after a fill until it is cancelled.
            Assert.Same(fillCursor, screen.Cursor)
            ' Escape (character 27) is sent to the screen itself, not the board, and returns the
            ' edit cursor.
            Raise(screen, "OnKeyPress", New KeyPressEventArgs(ChrW(Keys.Escape)))
            Assert.Same(editCursor, screen.Cursor)
            ' After Escape, (85, 5) is cell (0, 8) and a click paints only that cell, not the
            ' whole right part.
            ClickAt(screen, 85, 5)
            Assert.Equal(Color.Lime, Cell(screen, 0, 8))
            Assert.Equal(Color.Gray, Cell(screen, 0, 9))
        End Using
    End Sub

    <Fact>
    Public Sub SetForegroundFillsTheBackgroundUpToTheFirstOtherColourFromEachSide()
        Dim screen As LedScreenMulticolor = NewScreen()
        ' The list holds Objects because each triple mixes integers and a colour. It draws a Red
        ' square outline from (4, 4) to (8, 8).
        Dim ring As New List(Of Object)
        For k As Integer = 4 To 8
            ring.AddRange({4, k, Color.Red, 8, k, Color.Red, k, 4, Color.Red, k, 8, Color.Red})
        Next
        Draw(screen, ring.ToArray())
        ' The background outside the outline turns Lime, while the Gray inside it, such as (6, 6),
        ' is untouched.
        screen.SetForeground(Color.Lime)
        Assert.Equal(Color.Lime, Cell(screen, 0, 0))
        Assert.Equal(Color.Lime, Cell(screen, 6, 2))
        Assert.Equal(Color.Lime, Cell(screen, 15, 15))
        Assert.Equal(Color.Red, Cell(screen, 4, 6))
        Assert.Equal(Color.Gray, Cell(screen, 6, 6))
    End Sub

    ''' <summary>
    ''' Where Red at (0, 0), Lime at (0, 1) and Yellow at (1, 0) go.
    ''' </summary>
    <Theory>
    <InlineData("reflectHorizontalAxis", 0, 15, 0, 14, 1, 15)>
    <InlineData("reflectVerticalAxis", 15, 0, 15, 1, 14, 0)>
    <InlineData("reflectDiagonal1Axis", 0, 0, 1, 0, 0, 1)>
    <InlineData("reflectDiagonal2Axis", 15, 15, 14, 15, 15, 14)>
    <InlineData("rotation90", 0, 15, 1, 15, 0, 14)>
    <InlineData("rotation180", 15, 15, 15, 14, 14, 15)>
    <InlineData("rotation270", 15, 0, 14, 0, 15, 1)>
    <InlineData("MoveLeft", 0, 15, 0, 0, 1, 15)>
    <InlineData("MoveRight", 0, 1, 0, 2, 1, 1)>
    <InlineData("MoveUp", 15, 0, 15, 1, 0, 0)>
    <InlineData("MoveDown", 1, 0, 1, 1, 2, 0)>
    <InlineData("MoveLeftUp", 15, 15, 15, 0, 0, 15)>
    <InlineData("MoveRightUp", 15, 1, 15, 2, 0, 1)>
    <InlineData("MoveLeftDown", 1, 15, 1, 0, 2, 15)>
    <InlineData("MoveRightDown", 1, 1, 1, 2, 2, 1)>
    Public Sub EachTransformMovesThePattern(ByVal transform As String, ByVal redI As Integer, ByVal redJ As Integer, ByVal limeI As Integer, ByVal limeJ As Integer, ByVal yellowI As Integer, ByVal yellowJ As Integer)
        Dim screen As LedScreenMulticolor = NewScreen()
        Draw(screen, 0, 0, Color.Red, 0, 1, Color.Lime, 1, 0, Color.Yellow)
        ' The transform is called by its name with no arguments. For example, rotation90 sends (i,
        ' j) to (j, 15-i), so Yellow at (1, 0) lands on (0, 14), and MoveLeft wraps Red from
        ' column 0 to 15.
        CallByName(screen, transform, CallType.Method)
        Assert.Equal(Color.Red, Cell(screen, redI, redJ))
        Assert.Equal(Color.Lime, Cell(screen, limeI, limeJ))
        Assert.Equal(Color.Yellow, Cell(screen, yellowI, yellowJ))
        ' 256 - 3 = 253 Gray cells means the three colours were moved, not copied or lost.
        Assert.Equal(253, screen.LedColors.Count(Function(c) c = Color.Gray))
    End Sub

    <Fact>
    Public Sub InversionMovesEachCellToTheNextPaletteColour()
        Dim screen As LedScreenMulticolor = NewScreen()
        Draw(screen, 0, 0, Color.Red, 0, 1, Color.White)
        ' Each cell takes the next palette colour: Red becomes Lime, White wraps to Gray, and the
        ' Gray cell (5, 5) becomes Red.
        screen.inversionColors()
        Assert.Equal(Color.Lime, Cell(screen, 0, 0))
        Assert.Equal(Color.Gray, Cell(screen, 0, 1))
        Assert.Equal(Color.Red, Cell(screen, 5, 5))
    End Sub

    <Fact>
    Public Sub LedColorsGoInAndOutAsCopiesAndABadArrayChangesNothing()
        Dim screen As LedScreenMulticolor = NewScreen()
        Dim changes As Integer = 0
        AddHandler screen.LedColorsChanged, Sub(sender, e) changes += 1
        ' A two-element array sets the first two cells. Cell (0, 2) onwards is left Empty, and one
        ' event is raised.
        screen.LedColors = {Color.Red, Color.Lime}
        Assert.Equal(1, changes)
        Assert.Equal(Color.Lime, Cell(screen, 0, 1))
        Assert.Equal(Color.Empty, Cell(screen, 0, 2))
        Dim copy() As Color = screen.LedColors
        ' The getter hands out a copy, so writing to it leaves the screen's own cells as they
        ' were.
        copy(0) = Color.Blue
        Assert.Equal(Color.Red, Cell(screen, 0, 0))
        ' New Color(256) has 257 elements. Neither it nor Nothing is taken: the colours and the
        ' event count stay as they were.
        screen.LedColors = New Color(256) {}
        screen.LedColors = Nothing
        Assert.Equal(1, changes)
        Assert.Equal(Color.Red, Cell(screen, 0, 0))
    End Sub

    <Fact>
    Public Sub ThePaletteKeepsTheActiveColourInsideIt()
        Dim screen As LedScreenMulticolor = NewScreen()
        Dim activeChanges As Integer = 0
        AddHandler screen.ActiveColorPaintChanged, Sub(sender, e) activeChanges += 1
        ' Orange is not in the palette, so the active colour stays Gray and no event is raised.
        screen.ActiveColorPaint = Color.Orange
        Assert.Equal(Color.Gray, screen.ActiveColorPaint)
        Assert.Equal(0, activeChanges)
        ' Replacing the palette entry that holds the active colour carries the active colour along
        ' to Orange.
        screen.Color1 = Color.Orange
        Assert.Equal(Color.Orange, screen.ActiveColorPaint)
        ' LedScreenColor fills all 256 cells with one colour. Across this and the previous step,
        ' only one active-colour event is raised.
        screen.LedScreenColor = screen.Color5
        Assert.Equal(256, screen.LedColors.Count(Function(c) c = Color.Blue))
        Assert.Equal(1, activeChanges)
    End Sub

    <Fact>
    Public Sub TheEditorBoundByNameDrivesTheScreenWithUndoAndRedo()
        Dim screen As LedScreenMulticolor = NewScreen()
        ' The editor finds its screen by name. Placed at y = 170, it sits just below the 161-px
        ' screen on the same form.
        Dim editor As New LedScreenEditorMulticolor() With {.LedScreenName = "screen", .Location = New Point(0, 170)}
        Using Host(screen, editor)
            Assert.Same(screen, editor.myLedScreen)
            Assert.True(editor.Enabled)
            Dim undo As Button = Part(Of Button)(editor, "BtnUndo")
            Dim redo As Button = Part(Of Button)(editor, "BtnRedo")
            Draw(screen, 0, 0, Color.Red)
            Part(Of Button)(editor, "BtnMoveRight").PerformClick()
            Assert.Equal(Color.Red, Cell(screen, 0, 1))
            ' The first undo goes back to the drawing with Red at (0, 0). The second goes back to
            ' the empty grid, the first history entry, where Undo is switched off.
            undo.PerformClick()
            Assert.Equal(Color.Red, Cell(screen, 0, 0))
            Assert.True(redo.Enabled)
            undo.PerformClick()
            Assert.Equal(Color.Empty, Cell(screen, 0, 0))
            Assert.False(undo.Enabled)
            ' Editing turned off and on again keeps Undo off at the first entry.
            screen.EditLedScreen = False
            ' Switching editing off and on keeps the history and its position, so Redo still has
            ' two steps.
            screen.EditLedScreen = True
            Assert.False(undo.Enabled)
            Assert.True(redo.Enabled)
            redo.PerformClick()
            redo.PerformClick()
            Assert.Equal(Color.Red, Cell(screen, 0, 1))
            Assert.False(redo.Enabled)
            Assert.True(undo.Enabled)
            undo.PerformClick()
            ' A new drawing after an undo clears what could be redone, so Redo is switched off and
            ' clicking it changes nothing.
            Draw(screen, 5, 5, Color.Lime)
            Assert.False(redo.Enabled)
            redo.PerformClick()
            Assert.Equal(Color.Lime, Cell(screen, 5, 5))
        End Using
    End Sub

    <Fact>
    Public Sub TheEditorsPaletteCopyPasteAndBrushReachTheScreen()
        Dim screen As LedScreenMulticolor = NewScreen()
        Dim editor As New LedScreenEditorMulticolor() With {.LedScreenName = "screen", .Location = New Point(0, 170)}
        Using Host(screen, editor)
            ' Clicking a palette panel makes its colour active and marks it with a sunken border,
            ' clearing the border on the others.
            Raise(Part(Of Panel)(editor, "Color2"), "OnClick", EventArgs.Empty)
            Assert.Equal(Color.Red, screen.ActiveColorPaint)
            Assert.Equal(BorderStyle.Fixed3D, Part(Of Panel)(editor, "Color2").BorderStyle)
            Assert.Equal(BorderStyle.None, Part(Of Panel)(editor, "Color1").BorderStyle)
            ' A double-click fills the whole screen with that panel's colour.
            Raise(Part(Of Panel)(editor, "Color3"), "OnDoubleClick", EventArgs.Empty)
            Assert.Equal(256, screen.LedColors.Count(Function(c) c = Color.Lime))
            Dim paste As Button = Part(Of Button)(editor, "BtnPaste")
            ' Paste stays off until something has been copied.
            Assert.False(paste.Enabled)
            Part(Of Button)(editor, "BtnCopy").PerformClick()
            Part(Of Button)(editor, "BtnInversionColors").PerformClick()
            Assert.Equal(Color.Yellow, Cell(screen, 3, 3))
            ' Inversion turned each Lime cell into Yellow; Paste puts back the copied all-Lime
            ' grid.
            paste.PerformClick()
            Assert.Equal(256, screen.LedColors.Count(Function(c) c = Color.Lime))
            Dim editCursor As Cursor = screen.Cursor
            Part(Of Button)(editor, "BtnBrush").PerformClick()
            Assert.NotSame(editCursor, screen.Cursor)
            ' The brush button toggles: a second click brings back the edit cursor.
            Part(Of Button)(editor, "BtnBrush").PerformClick()
            Assert.Same(editCursor, screen.Cursor)
        End Using
    End Sub

    <Fact>
    Public Sub TheEmbeddedImagesMakeCursors()
        ' Cursors are built from images held inside the library and looked up by file name.
        Assert.NotNull(ClassCursor.GetCursor("flag.cur"))
        Assert.NotEqual(IntPtr.Zero, ClassCursor.GetCursor("BucketFill.ico").Handle)
        Using image As New Bitmap(16, 16)
            ' A non-zero handle shows that a native cursor was made from a plain 16 x 16 bitmap.
            Assert.NotEqual(IntPtr.Zero, ClassCursor.CreateCursorNoResize(image, 4, 15).Handle)
        End Using
    End Sub
End Class
