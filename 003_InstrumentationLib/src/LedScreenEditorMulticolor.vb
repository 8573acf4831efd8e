' Editor panel that drives a LedScreenMulticolor placed on the same form. On load it finds the
' screen whose Name equals LedScreenName, subscribes to three of its events and copies its eight
' palette colors onto the Color1..Color8 swatches. Button clicks forward move, reflect, rotate,
' invert, brush and color-selection requests to the screen. The screen's events flow back to
' refresh the swatch highlight and the enabled state of the buttons. Each LedColorsChanged appends
' a cloned snapshot to the Un history, which Undo and Redo walk through with PozUm, while Copy and
' Paste keep their own snapshot in ArrayColors.
Imports System.ComponentModel

Public Class LedScreenEditorMulticolor

    ''' <summary>
    ''' Assigned only by the one-argument LedScreenLoad, and reset to Nothing at the start of each
    ''' Load. The move, reflect, rotate, invert, copy, paste and history handlers check it before
    ''' forwarding to the screen.
    ''' </summary>
    Public myLedScreen As LedScreenMulticolor = Nothing
    ''' <summary>
    ''' "Нет" is the default value and marks that no screen is linked: while the name equals it, the
    ''' Load handler skips the search entirely and the editor ends up disabled.
    ''' </summary>
    Private _myLedscreenName As String = "Нет"

    ''' <summary>
    ''' The setter only stores the name. The screen is resolved from it in the Load handler, so a
    ''' new value takes effect only the next time the control loads.
    ''' </summary>
    <Category("LedScreenMulticolor"), DisplayName("LedScreenMulticolor"), Description("LedScreenMulticolor, которым будем управлять"), TypeConverter(GetType(InstrumentationLib.LedScreenMulticolorTypeConverter))> _
    Public Property LedScreenName() As String
        Get
            Return Me._myLedscreenName
        End Get
        Set(ByVal value As String)
            Me._myLedscreenName = value
        End Set
    End Property

    ''' <summary>
    ''' Clipboard snapshot filled by Copy. It stays Nothing until the first Copy, and
    ''' EditLedScreenChanged keeps Paste disabled while it is Nothing.
    ''' </summary>
    Private ArrayColors As Array = Nothing
    ''' <summary>
    ''' History of LedColors snapshots. Index 0 holds the baseline taken when a screen is linked,
    ''' each recorded change is appended, and UBound(Un) is the newest entry.
    ''' </summary>
    Private Un() As Object = New Object(0) {}
    ''' <summary>
    ''' Index into Un of the snapshot currently shown. Undo lowers it toward 0 and Redo raises it
    ''' toward UBound(Un); the two buttons are disabled at those bounds.
    ''' </summary>
    Private PozUm As Integer = 0
    ''' <summary>
    ''' True only while Undo or Redo assigns LedColors, so a LedColorsChanged raised during that
    ''' assignment is not appended to Un.
    ''' </summary>
    Private PozUmReady As Boolean = False
    Private IsClickBrush As Boolean = False 'нажата ли кнопка Brush

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Resolves the target screen each time the control loads. Top-level form controls are matched
    ''' directly; ToolStripContainer content panels and other containers go through the recursive
    ''' overload. Any exception is caught and ignored.
    ''' </summary>
    Private Sub LedScreenEditorLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Cleared first so that a link left over from an earlier load cannot keep the editor
            ' enabled when no screen matches now.
            myLedScreen = Nothing
            If _myLedscreenName <> "Нет" Then
                Dim found As Boolean = False
                ' Only the controls of Me.ParentForm and their descendants are searched, so a
                ' screen on another form is never linked.
                For Each ctrl As Control In Me.ParentForm.Controls
                    If TypeOf ctrl Is InstrumentationLib.LedScreenMulticolor Then
                        ' Matching uses the control's Name property against the stored
                        ' LedScreenName.
                        If ctrl.Name = _myLedscreenName Then
                            LedScreenLoad(ctrl)
                        End If
                    ElseIf TypeOf ctrl Is ToolStripContainer Then
                        Dim tsContainer As ToolStripContainer = ctrl
                        ' Only the ContentPanel of the container is walked. Each of its children
                        ' is handed to the recursive search, which inspects that child's own
                        ' controls.
                        For Each ctrl2 As Control In tsContainer.ContentPanel.Controls
                            LedScreenLoad(ctrl2, found)
                            If found Then
                                Exit For
                            End If
                        Next
                    ElseIf ctrl.Controls.Count > 0 Then
                        ' Any other control that has children is searched recursively; leaf
                        ' controls that are not screens are skipped.
                        LedScreenLoad(ctrl, found)
                    End If
                    ' found is set by the recursive search once the screen turns up, which ends the
                    ' scan of the remaining form controls.
                    If found Then
                        Exit For
                    End If
                Next
            End If

            ' Enables the editor as a whole only when a screen was linked. The individual buttons
            ' are then further gated by EditLedScreenChanged.
            Me.Enabled = Not (myLedScreen Is Nothing)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Depth-first search of the child controls. found is ByRef, so a match found deep in the tree
    ''' is seen by the callers. Once found is True, further calls do nothing.
    ''' </summary>
    Private Sub LedScreenLoad(ByVal ctrl As Control, ByRef found As Boolean)
        If found = False Then
            For Each ctrl2 As Control In ctrl.Controls
                If TypeOf ctrl2 Is InstrumentationLib.LedScreenMulticolor Then
                    If ctrl2.Name = _myLedscreenName Then
                        LedScreenLoad(ctrl2)
                        found = True
                        Return
                    End If
                ElseIf ctrl2.Controls.Count > 0 Then
                    ' Recursion goes only into children that have children of their own, which
                    ' keeps the walk from visiting every leaf twice.
                    LedScreenLoad(ctrl2, found)
                End If

            Next

        End If
    End Sub

    ''' <summary>
    ''' Links the editor to a screen. It subscribes to the screen's events, records the undo
    ''' baseline, copies the palette to the swatches, and then syncs the highlight and button
    ''' states.
    ''' </summary>
    Private Sub LedScreenLoad(ByVal ctrl As Control)
        myLedScreen = ctrl
        '*******MyEvents*******
        AddHandler myLedScreen.ActiveColorPaintChanged, AddressOf ActiveColorPaintChanged
        AddHandler myLedScreen.EditLedScreenChanged, AddressOf EditLedScreenChanged
        AddHandler myLedScreen.LedColorsChanged, AddressOf LedColorsChanged
        ' Overwrites Un(0) with the undo baseline. Array.Clone gives the history its own shallow
        ' copy, so later changes to the screen's array do not alter the stored state.
        Un(0) = myLedScreen.LedColors.Clone()
        ' Swatch backgrounds are copied from the screen once, at link time; nothing in this class
        ' updates them afterwards.
        Color1.BackColor = myLedScreen.Color1
        Color2.BackColor = myLedScreen.Color2
        Color3.BackColor = myLedScreen.Color3
        Color4.BackColor = myLedScreen.Color4
        Color5.BackColor = myLedScreen.Color5
        Color6.BackColor = myLedScreen.Color6
        Color7.BackColor = myLedScreen.Color7
        Color8.BackColor = myLedScreen.Color8

        ' Both refresh routines are called directly because the events they normally answer have
        ' not yet fired for the newly linked screen.
        ActiveColorPaintChanged()
        EditLedScreenChanged()

    End Sub

    ''' <summary>
    ''' Event adapter: ignores sender and args and runs the parameterless refresh, which is also
    ''' called at link time.
    ''' </summary>
    Private Sub ActiveColorPaintChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ActiveColorPaintChanged()
    End Sub

    Private Sub ActiveColorPaintChanged()
        Try
            If myLedScreen IsNot Nothing Then
                ' Frames are reset before one is raised, so at most one swatch appears selected.
                ClearFrameColors()
                ' Select Case takes the first matching case. If Color2 and Color5 are both red and
                ' red is active, only Color2 is framed; if the active color matches no palette
                ' entry, no swatch is framed.
                Select Case myLedScreen.ActiveColorPaint
                    Case myLedScreen.Color1
                        Color1.BorderStyle = BorderStyle.Fixed3D
                    Case myLedScreen.Color2
                        Color2.BorderStyle = BorderStyle.Fixed3D
                    Case myLedScreen.Color3
                        Color3.BorderStyle = BorderStyle.Fixed3D
                    Case myLedScreen.Color4
                        Color4.BorderStyle = BorderStyle.Fixed3D
                    Case myLedScreen.Color5
                        Color5.BorderStyle = BorderStyle.Fixed3D
                    Case myLedScreen.Color6
                        Color6.BorderStyle = BorderStyle.Fixed3D
                    Case myLedScreen.Color7
                        Color7.BorderStyle = BorderStyle.Fixed3D
                    Case myLedScreen.Color8
                        Color8.BorderStyle = BorderStyle.Fixed3D
                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Event adapter for the screen's EditLedScreenChanged; the parameterless overload is also
    ''' called directly at link time.
    ''' </summary>
    Private Sub EditLedScreenChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        EditLedScreenChanged()
    End Sub

    ''' <summary>
    ''' Records screen changes in the history. Example: with Un holding indices 0..2 and PozUm at 1,
    ''' a change appends index 3, sets PozUm to 3 and disables Redo; entries 0..2 are kept
    ''' unchanged.
    ''' </summary>
    Private Sub LedColorsChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Not (myLedScreen Is Nothing) And Not PozUmReady Then
                ' ReDim Preserve copies the array into a new one that is one element larger each
                ' time, so the history grows for the life of the control.
                ReDim Preserve Un(0 To UBound(Un) + 1)
                Un(UBound(Un)) = myLedScreen.LedColors.Clone()
                PozUm = UBound(Un)
                BtnRedo.Enabled = False
                ' Un already had at least one element before the append, so PozUm is at least 1
                ' here and Undo is enabled whenever a change is recorded.
                If PozUm > 0 Then
                    BtnUndo.Enabled = True
                    PozUm = UBound(Un)
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Gates the editing buttons on the screen's EditLedScreen flag. When editing is off, Undo,
    ''' Redo and Paste are forced off; when it is on, each also depends on the history position or
    ''' the clipboard.
    ''' </summary>
    Private Sub EditLedScreenChanged()
        Try
            If myLedScreen IsNot Nothing Then
                Dim EditLed As Boolean = myLedScreen.EditLedScreen
                BtnBrush.Enabled = EditLed
                TableLayoutPanelColors.Enabled = EditLed
                BtnMoveDown.Enabled = EditLed
                BtnMoveDownLeft.Enabled = EditLed
                BtnMoveDownRight.Enabled = EditLed
                BtnMoveLeft.Enabled = EditLed
                BtnMoveRight.Enabled = EditLed
                BtnMoveUp.Enabled = EditLed
                BtnMoveUpLeft.Enabled = EditLed
                BtnMoveUpRight.Enabled = EditLed
                BtnInversionColors.Enabled = EditLed
                BtnReflectDiag1Axis.Enabled = EditLed
                BtnReflectDiag2Axis.Enabled = EditLed
                BtnReflectHorizAxis.Enabled = EditLed
                BtnReflectVertAxis.Enabled = EditLed
                BtnRotation180.Enabled = EditLed
                BtnRotation270.Enabled = EditLed
                BtnRotation90.Enabled = EditLed
                If EditLed Then
                    ' Undo is possible only when PozUm is past the baseline entry.
                    If PozUm > 0 Then
                        BtnUndo.Enabled = True
                    Else
                        BtnUndo.Enabled = False
                    End If
                    ' Redo is offered whenever PozUm is not the newest index, that is, after one
                    ' or more undos with no new change. Example: with Un 0..4, PozUm 2 enables
                    ' Redo and PozUm 4 disables it.
                    If (PozUm <> UBound(Un)) Then
                        BtnRedo.Enabled = True
                    Else
                        BtnRedo.Enabled = False
                    End If
                Else
                    BtnUndo.Enabled = False
                    BtnRedo.Enabled = False
                End If

                BtnCopy.Enabled = EditLed

                ' Paste needs both edit mode and a snapshot from an earlier Copy.
                If Not ArrayColors Is Nothing Then
                    BtnPaste.Enabled = EditLed
                Else
                    BtnPaste.Enabled = False
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Lowers the frame on all eight swatches. ActiveColorPaintChanged calls it before raising the
    ''' frame of the active one.
    ''' </summary>
    Private Sub ClearFrameColors()
        Color1.BorderStyle = BorderStyle.None
        Color2.BorderStyle = BorderStyle.None
        Color3.BorderStyle = BorderStyle.None
        Color4.BorderStyle = BorderStyle.None
        Color5.BorderStyle = BorderStyle.None
        Color6.BorderStyle = BorderStyle.None
        Color7.BorderStyle = BorderStyle.None
        Color8.BorderStyle = BorderStyle.None
    End Sub

    ''' <summary>
    ''' The transform handlers below forward straight to the screen. If the screen raises
    ''' LedColorsChanged for the result, it is recorded in Un like any other edit.
    ''' </summary>
    Private Sub MouseClick_BtnreflectHorizAxis(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnReflectHorizAxis.Click
        If myLedScreen IsNot Nothing Then
            myLedScreen.reflectHorizontalAxis()
        End If
    End Sub

    Private Sub MouseClick_BtnReflectVertAxis(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnReflectVertAxis.Click
        If myLedScreen IsNot Nothing Then
            myLedScreen.reflectVerticalAxis()
        End If
    End Sub

    Private Sub MouseClick_BtnReflectDiag2Axis(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnReflectDiag2Axis.Click
        If myLedScreen IsNot Nothing Then
            myLedScreen.reflectDiagonal2Axis()
        End If
    End Sub

    Private Sub MouseClick_BtnReflectDiagAxis(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnReflectDiag1Axis.Click
        If myLedScreen IsNot Nothing Then
            myLedScreen.reflectDiagonal1Axis()
        End If
    End Sub


    Private Sub MouseClick_BtnRotation90(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRotation90.Click
        If myLedScreen IsNot Nothing Then
            myLedScreen.rotation90()
        End If
    End Sub

    Private Sub BtnMouseClick_BtnRotation180(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRotation180.Click
        If myLedScreen IsNot Nothing Then
            myLedScreen.rotation180()
        End If
    End Sub

    Private Sub BtnMouseClick_BtnRotation270(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRotation270.Click
        If myLedScreen IsNot Nothing Then
            myLedScreen.rotation270()
        End If
    End Sub

    Private Sub BtnMouseClick_BtnInversionColors(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnInversionColors.Click
        If myLedScreen IsNot Nothing Then
            myLedScreen.inversionColors()
        End If
    End Sub

    Private Sub BtnMouseClick_BtnMoveLeft(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnMoveLeft.Click
        If myLedScreen IsNot Nothing Then
            myLedScreen.MoveLeft()
        End If
    End Sub

    Private Sub BtnMouseClick_BtnMoveRight(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnMoveRight.Click
        If myLedScreen IsNot Nothing Then
            myLedScreen.MoveRight()
        End If
    End Sub

    Private Sub BtnMouseClick_BtnMoveDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnMoveDown.Click
        If myLedScreen IsNot Nothing Then
            myLedScreen.MoveDown()
        End If
    End Sub

    Private Sub BtnMouseClick_BtnMoveUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnMoveUp.Click
        If myLedScreen IsNot Nothing Then
            myLedScreen.MoveUp()
        End If
    End Sub

    Private Sub BtnMouseClick_BtnMoveUpLeft(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnMoveUpLeft.Click
        If myLedScreen IsNot Nothing Then
            myLedScreen.MoveLeftUp()
        End If
    End Sub

    Private Sub BtnMouseClick_BtnMoveUpRight(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnMoveUpRight.Click
        If myLedScreen IsNot Nothing Then
            myLedScreen.MoveRightUp()
        End If
    End Sub


    Private Sub BtnMouseClick_BtnMoveDownLeft(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnMoveDownLeft.Click
        If myLedScreen IsNot Nothing Then
            myLedScreen.MoveLeftDown()
        End If
    End Sub

    Private Sub BtnMouseClick_BtnMoveDownRight(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnMoveDownRight.Click
        If myLedScreen IsNot Nothing Then
            myLedScreen.MoveRightDown()
        End If
    End Sub

    ''' <summary>
    ''' The clone keeps the clipboard independent of later edits on the screen. Paste is enabled
    ''' directly because Copy itself is enabled only in edit mode.
    ''' </summary>
    Private Sub BtnMouseClick_BtnCopy(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCopy.Click
        If myLedScreen IsNot Nothing Then
            ArrayColors = myLedScreen.LedColors.Clone()
            BtnPaste.Enabled = True
        End If
    End Sub

    Private Sub BtnMouseClick_BtnPaste(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPaste.Click
        If (Not myLedScreen Is Nothing) And (Not ArrayColors Is Nothing) Then
            ' A fresh clone is pasted each time, so one snapshot can be pasted repeatedly without
            ' the screen sharing the clipboard array. The assignment is not guarded by PozUmReady,
            ' so a change event it causes is appended to the history.
            myLedScreen.LedColors = ArrayColors.Clone()
        End If
    End Sub

    ''' <summary>
    ''' Steps back one history entry. Example: with Un 0..3 and PozUm 3, it restores Un(2), sets
    ''' PozUm to 2 and enables Redo; two more undos reach index 0 and disable Undo, which keeps
    ''' PozUm from going below 0.
    ''' </summary>
    Private Sub BtnMouseClick_BtnUndo(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnUndo.Click
        If myLedScreen IsNot Nothing Then
            PozUm = PozUm - 1
            ' The flag is raised before the assignment and lowered after it. Moving either line
            ' past the assignment would record the restore as a new entry and turn Redo off.
            PozUmReady = True
            ' A clone is restored so that further edits on the screen cannot alter the stored
            ' snapshot.
            myLedScreen.LedColors = CType(Un(PozUm), Array).Clone()
            PozUmReady = False
            BtnRedo.Enabled = True
            If PozUm = 0 Then
                BtnUndo.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of Undo. Example: with Un 0..3 and PozUm 1, it restores Un(2) and Redo stays on; the
    ''' next redo restores Un(3) and disables Redo because PozUm now equals UBound(Un).
    ''' </summary>
    Private Sub BtnMouseClick_BtnRedo(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRedo.Click
        If myLedScreen IsNot Nothing Then
            PozUmReady = True
            PozUm = PozUm + 1
            myLedScreen.LedColors = CType(Un(PozUm), Array).Clone()
            PozUmReady = False
            If PozUm = UBound(Un) Then
                BtnRedo.Enabled = False
            End If
            BtnUndo.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Toggles painting mode. IsClickBrush tracks the pressed state, the orange back color marks
    ''' the active state, and UseVisualStyleBackColor returns the button to its themed look when
    ''' turned off. The screen is told to start or stop through SetForegroundclick and
    ''' CancelForegroundclick.
    ''' </summary>
    Private Sub BtnMouseClick_Brush(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnBrush.Click
        If IsClickBrush = False Then
            IsClickBrush = True
            BtnBrush.BackColor = Color.DarkOrange
            myLedScreen.SetForegroundclick()
        Else
            IsClickBrush = False
            BtnBrush.UseVisualStyleBackColor = True
            myLedScreen.CancelForegroundclick()
        End If
    End Sub

#Region "Click and SelectActiveColor"

    ''' <summary>
    ''' A single click only sets the screen's active color. The frame highlight moves through the
    ''' screen's ActiveColorPaintChanged event, not here.
    ''' </summary>
    Private Sub Color1_MouseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Color1.Click
        myLedScreen.ActiveColorPaint = myLedScreen.Color1
    End Sub

    Private Sub Color2_MouseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Color2.Click
        myLedScreen.ActiveColorPaint = myLedScreen.Color2
    End Sub

    Private Sub Color3_MouseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Color3.Click
        myLedScreen.ActiveColorPaint = myLedScreen.Color3
    End Sub

    Private Sub Color4_MouseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Color4.Click
        myLedScreen.ActiveColorPaint = myLedScreen.Color4
    End Sub

    Private Sub Color5_MouseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Color5.Click
        myLedScreen.ActiveColorPaint = myLedScreen.Color5
    End Sub

    Private Sub Color6_MouseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Color6.Click
        myLedScreen.ActiveColorPaint = myLedScreen.Color6
    End Sub

    Private Sub Color7_MouseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Color7.Click
        myLedScreen.ActiveColorPaint = myLedScreen.Color7
    End Sub

    Private Sub Color8_MouseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Color8.Click
        myLedScreen.ActiveColorPaint = myLedScreen.Color8
    End Sub

    ''' <summary>
    ''' Makes the swatch color active and then passes that same color to the screen's
    ''' setArrayColors.
    ''' </summary>
    Private Sub DoubleClickColor1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Color1.DoubleClick
        myLedScreen.ActiveColorPaint = myLedScreen.Color1
        myLedScreen.setArrayColors(myLedScreen.ActiveColorPaint)
    End Sub
    Private Sub DoubleClickColor2(ByVal sender As Object, ByVal e As System.EventArgs) Handles Color2.DoubleClick
        myLedScreen.ActiveColorPaint = myLedScreen.Color2
        myLedScreen.setArrayColors(myLedScreen.ActiveColorPaint)
    End Sub
    Private Sub DoubleClickColor3(ByVal sender As Object, ByVal e As System.EventArgs) Handles Color3.DoubleClick
        myLedScreen.ActiveColorPaint = myLedScreen.Color3
        myLedScreen.setArrayColors(myLedScreen.ActiveColorPaint)
    End Sub
    Private Sub DoubleClickColor4(ByVal sender As Object, ByVal e As System.EventArgs) Handles Color4.DoubleClick
        myLedScreen.ActiveColorPaint = myLedScreen.Color4
        myLedScreen.setArrayColors(myLedScreen.ActiveColorPaint)
    End Sub

    Private Sub DoubleClickColor5(ByVal sender As Object, ByVal e As System.EventArgs) Handles Color5.DoubleClick
        myLedScreen.ActiveColorPaint = myLedScreen.Color5
        myLedScreen.setArrayColors(myLedScreen.ActiveColorPaint)
    End Sub
    Private Sub DoubleClickColor6(ByVal sender As Object, ByVal e As System.EventArgs) Handles Color6.DoubleClick
        myLedScreen.ActiveColorPaint = myLedScreen.Color6
        myLedScreen.setArrayColors(myLedScreen.ActiveColorPaint)
    End Sub
    Private Sub DoubleClickColor7(ByVal sender As Object, ByVal e As System.EventArgs) Handles Color7.DoubleClick
        myLedScreen.ActiveColorPaint = myLedScreen.Color7
        myLedScreen.setArrayColors(myLedScreen.ActiveColorPaint)
    End Sub
    Private Sub DoubleClickColor8(ByVal sender As Object, ByVal e As System.EventArgs) Handles Color8.DoubleClick
        myLedScreen.ActiveColorPaint = myLedScreen.Color8
        myLedScreen.setArrayColors(myLedScreen.ActiveColorPaint)
    End Sub

#End Region

#Region "MouseEnter"

    ''' <summary>
    ''' Hover feedback: each button's MouseMove handler swaps in the highlighted image while the
    ''' pointer moves over it, and MouseLeave restores the normal image.
    ''' </summary>
    Private Sub BtnMouseLeave_BtnReflectHorizAxis(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReflectHorizAxis.MouseLeave
        BtnReflectHorizAxis.Image = ButtonImages.PRC_006_LEFT
    End Sub


    Private Sub BtnMouseEnter_BtnReflectHorizAxis(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnReflectHorizAxis.MouseMove
        BtnReflectHorizAxis.Image = ButtonImages.PRC_006_RIGHT
    End Sub

    Private Sub MouseLeave_BtnReflectVertAxis(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReflectVertAxis.MouseLeave
        BtnReflectVertAxis.Image = ButtonImages.PRC_009_UP
    End Sub

    Private Sub MouseEnter_BtnReflectVertAxis(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnReflectVertAxis.MouseMove
        BtnReflectVertAxis.Image = ButtonImages.PRC_009_DWN
    End Sub

    Private Sub MouseLeave_BtnReflectDiag1Axis(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReflectDiag1Axis.MouseLeave
        BtnReflectDiag1Axis.Image = ButtonImages.az_scroll_vertikal
    End Sub

    Private Sub MouseEnter_BtnReflectDiag1Axis(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnReflectDiag1Axis.MouseMove
        BtnReflectDiag1Axis.Image = ButtonImages.az_scroll_vertikal_click
    End Sub

    Private Sub MouseLeave_BtnReflectDiag2Axis(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReflectDiag2Axis.MouseLeave
        BtnReflectDiag2Axis.Image = ButtonImages.az_scroll_diagonalTwo
    End Sub

    Private Sub MouseEnter_BtnReflectDiag2Axis(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnReflectDiag2Axis.MouseMove
        BtnReflectDiag2Axis.Image = ButtonImages.az_scroll_diagonal_click
    End Sub


    Private Sub MouseLeave_BtnInversionColors(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnInversionColors.MouseLeave
        BtnInversionColors.Image = ButtonImages.Reverse1
    End Sub

    Private Sub MouseEnter_BtnInversionColors(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnInversionColors.MouseMove
        BtnInversionColors.Image = ButtonImages.Reverse_click
    End Sub

    Private Sub MouseLeave_BtnMoveUpLeft(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMoveUpLeft.MouseLeave
        BtnMoveUpLeft.Image = ButtonImages.ARROW_LU
    End Sub

    Private Sub MouseEnter_BtnMoveUpLeft(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnMoveUpLeft.MouseMove
        BtnMoveUpLeft.Image = ButtonImages.ARROW_LU_central
    End Sub


    Private Sub MouseLeave_BtnMoveUpRight(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMoveUpRight.MouseLeave
        BtnMoveUpRight.Image = ButtonImages.ARROW_RU
    End Sub

    Private Sub MouseEnter_BtnMoveUpRight(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnMoveUpRight.MouseMove
        BtnMoveUpRight.Image = ButtonImages.ARROW_RU_central
    End Sub

    Private Sub MouseLeave_BtnMoveDownLeft(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMoveDownLeft.MouseLeave
        BtnMoveDownLeft.Image = ButtonImages.ARROW_LD
    End Sub

    Private Sub MouseEnter_BtnMoveDownLeft(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnMoveDownLeft.MouseMove
        BtnMoveDownLeft.Image = ButtonImages.ARROW_LD_central
    End Sub

    Private Sub MouseLeave_BtnMoveDownRight(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMoveDownRight.MouseLeave
        BtnMoveDownRight.Image = ButtonImages.ARROW_RD
    End Sub


    Private Sub MouseEnter_BtnMoveDownRight(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnMoveDownRight.MouseMove
        BtnMoveDownRight.Image = ButtonImages.ARROW_RD_central
    End Sub


    Private Sub MouseLeave_BtnMoveDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMoveDown.MouseLeave
        BtnMoveDown.Image = ButtonImages.ARROW_D
    End Sub


    Private Sub MouseEnter_BtnMoveDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnMoveDown.MouseMove
        BtnMoveDown.Image = ButtonImages.ARROW_D_central
    End Sub

    Private Sub MouseLeave_BtnMoveUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMoveUp.MouseLeave
        BtnMoveUp.Image = ButtonImages.ARROW_U
    End Sub


    Private Sub MouseEnter_BtnMoveUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnMoveUp.MouseMove
        BtnMoveUp.Image = ButtonImages.ARROW_U_central
    End Sub

    Private Sub MouseLeave_BtnMoveLeft(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMoveLeft.MouseLeave
        BtnMoveLeft.Image = ButtonImages.ARROW_L
    End Sub


    Private Sub MouseEnter_BtnMoveLeft(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnMoveLeft.MouseMove
        BtnMoveLeft.Image = ButtonImages.ARROW_L_central
    End Sub


    Private Sub MouseLeave_BtnMoveRight(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMoveRight.MouseLeave
        BtnMoveRight.Image = ButtonImages.ARROW_R
    End Sub


    Private Sub MouseEnter_BtnMoveRight(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnMoveRight.MouseMove
        BtnMoveRight.Image = ButtonImages.ARROW_R_central
    End Sub


    Private Sub MouseLeave_BtnUndo(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUndo.MouseLeave
        BtnUndo.Image = ButtonImages.previous
    End Sub


    Private Sub MouseEnter_BtnUndo(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnUndo.MouseMove
        BtnUndo.Image = ButtonImages.previous_click
    End Sub


    Private Sub MouseLeave_BtnRedo(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRedo.MouseLeave
        BtnRedo.Image = ButtonImages.next_
    End Sub


    Private Sub MouseEnter_BtnRedo(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnRedo.MouseMove
        BtnRedo.Image = ButtonImages.next_click
    End Sub

    ''' <summary>
    ''' The three rotation buttons share the same pair of normal and hover images.
    ''' </summary>
    Private Sub MouseLeave_BtnRotation270(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRotation270.MouseLeave
        BtnRotation270.Image = ButtonImages.az_scroll_gorizontal
    End Sub


    Private Sub MouseEnter_BtnRotation270(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnRotation270.MouseMove
        BtnRotation270.Image = ButtonImages.az_scroll_gorizontalDown
    End Sub


    Private Sub MouseLeave_BtnRotation180(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRotation180.MouseLeave
        BtnRotation180.Image = ButtonImages.az_scroll_gorizontal
    End Sub


    Private Sub MouseEnter_BtnRotation180(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnRotation180.MouseMove
        BtnRotation180.Image = ButtonImages.az_scroll_gorizontalDown
    End Sub


    Private Sub MouseLeave_BtnRotation90(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRotation90.MouseLeave
        BtnRotation90.Image = ButtonImages.az_scroll_gorizontal
    End Sub


    Private Sub MouseEnter_BtnRotation90(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnRotation90.MouseMove
        BtnRotation90.Image = ButtonImages.az_scroll_gorizontalDown
    End Sub


    ''' <summary>
    ''' Copy and Paste follow the same hover pattern as the transform buttons.
    ''' </summary>
    Private Sub MouseLeave_BtnCopy(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCopy.MouseLeave
        BtnCopy.Image = ButtonImages.l_copy
    End Sub


    Private Sub MouseEnter_BtnCopy(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnCopy.MouseMove
        BtnCopy.Image = ButtonImages.l_copy_click
    End Sub


    Private Sub MouseLeave_BtnPaste(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPaste.MouseLeave
        BtnPaste.Image = ButtonImages.l_paste
    End Sub


    Private Sub MouseEnter_BtnPaste(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnPaste.MouseMove
        BtnPaste.Image = ButtonImages.l_paste_click
    End Sub


#End Region
End Class
