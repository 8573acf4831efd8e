<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LedScreenEditorMulticolor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TableLayoutPanelTools = New System.Windows.Forms.TableLayoutPanel
        Me.BtnInversionColors = New System.Windows.Forms.Button
        Me.BtnMoveUpLeft = New System.Windows.Forms.Button
        Me.BtnMoveUpRight = New System.Windows.Forms.Button
        Me.BtnMoveUp = New System.Windows.Forms.Button
        Me.BtnMoveLeft = New System.Windows.Forms.Button
        Me.BtnMoveDown = New System.Windows.Forms.Button
        Me.BtnMoveDownLeft = New System.Windows.Forms.Button
        Me.BtnMoveDownRight = New System.Windows.Forms.Button
        Me.BtnMoveRight = New System.Windows.Forms.Button
        Me.BtnCopy = New System.Windows.Forms.Button
        Me.BtnPaste = New System.Windows.Forms.Button
        Me.BtnRedo = New System.Windows.Forms.Button
        Me.BtnUndo = New System.Windows.Forms.Button
        Me.BtnRotation90 = New System.Windows.Forms.Button
        Me.BtnReflectHorizAxis = New System.Windows.Forms.Button
        Me.BtnRotation180 = New System.Windows.Forms.Button
        Me.BtnReflectVertAxis = New System.Windows.Forms.Button
        Me.BtnRotation270 = New System.Windows.Forms.Button
        Me.BtnReflectDiag1Axis = New System.Windows.Forms.Button
        Me.BtnReflectDiag2Axis = New System.Windows.Forms.Button
        Me.BtnBrush = New System.Windows.Forms.Button
        Me.TableLayoutPanelColors = New System.Windows.Forms.TableLayoutPanel
        Me.Color1 = New System.Windows.Forms.Panel
        Me.Color2 = New System.Windows.Forms.Panel
        Me.Color3 = New System.Windows.Forms.Panel
        Me.Color4 = New System.Windows.Forms.Panel
        Me.Color5 = New System.Windows.Forms.Panel
        Me.Color6 = New System.Windows.Forms.Panel
        Me.Color7 = New System.Windows.Forms.Panel
        Me.Color8 = New System.Windows.Forms.Panel
        Me.TableLayoutPanelAll = New System.Windows.Forms.TableLayoutPanel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanelTools.SuspendLayout()
        Me.TableLayoutPanelColors.SuspendLayout()
        Me.TableLayoutPanelAll.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanelTools
        '
        Me.TableLayoutPanelTools.ColumnCount = 7
        Me.TableLayoutPanelTools.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.25165!))
        Me.TableLayoutPanelTools.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.25165!))
        Me.TableLayoutPanelTools.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.25165!))
        Me.TableLayoutPanelTools.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 23.39945!))
        Me.TableLayoutPanelTools.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.25164!))
        Me.TableLayoutPanelTools.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.24971!))
        Me.TableLayoutPanelTools.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.34424!))
        Me.TableLayoutPanelTools.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelTools.Controls.Add(Me.BtnInversionColors, 1, 1)
        Me.TableLayoutPanelTools.Controls.Add(Me.BtnMoveUpLeft, 0, 0)
        Me.TableLayoutPanelTools.Controls.Add(Me.BtnMoveUpRight, 2, 0)
        Me.TableLayoutPanelTools.Controls.Add(Me.BtnMoveUp, 1, 0)
        Me.TableLayoutPanelTools.Controls.Add(Me.BtnMoveLeft, 0, 1)
        Me.TableLayoutPanelTools.Controls.Add(Me.BtnMoveDown, 1, 2)
        Me.TableLayoutPanelTools.Controls.Add(Me.BtnMoveDownLeft, 0, 2)
        Me.TableLayoutPanelTools.Controls.Add(Me.BtnMoveDownRight, 2, 2)
        Me.TableLayoutPanelTools.Controls.Add(Me.BtnMoveRight, 2, 1)
        Me.TableLayoutPanelTools.Controls.Add(Me.BtnCopy, 6, 0)
        Me.TableLayoutPanelTools.Controls.Add(Me.BtnPaste, 6, 1)
        Me.TableLayoutPanelTools.Controls.Add(Me.BtnRedo, 5, 0)
        Me.TableLayoutPanelTools.Controls.Add(Me.BtnUndo, 4, 0)
        Me.TableLayoutPanelTools.Controls.Add(Me.BtnRotation90, 3, 0)
        Me.TableLayoutPanelTools.Controls.Add(Me.BtnReflectHorizAxis, 4, 1)
        Me.TableLayoutPanelTools.Controls.Add(Me.BtnRotation180, 3, 1)
        Me.TableLayoutPanelTools.Controls.Add(Me.BtnReflectVertAxis, 5, 1)
        Me.TableLayoutPanelTools.Controls.Add(Me.BtnRotation270, 3, 2)
        Me.TableLayoutPanelTools.Controls.Add(Me.BtnReflectDiag1Axis, 5, 2)
        Me.TableLayoutPanelTools.Controls.Add(Me.BtnReflectDiag2Axis, 4, 2)
        Me.TableLayoutPanelTools.Controls.Add(Me.BtnBrush, 6, 2)
        Me.TableLayoutPanelTools.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelTools.Location = New System.Drawing.Point(0, 18)
        Me.TableLayoutPanelTools.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanelTools.Name = "TableLayoutPanelTools"
        Me.TableLayoutPanelTools.RowCount = 3
        Me.TableLayoutPanelTools.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanelTools.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanelTools.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanelTools.Size = New System.Drawing.Size(220, 72)
        Me.TableLayoutPanelTools.TabIndex = 29
        '
        'BtnInversionColors
        '
        Me.BtnInversionColors.BackColor = System.Drawing.SystemColors.Control
        Me.BtnInversionColors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnInversionColors.Image = ButtonImages.Reverse1
        Me.BtnInversionColors.Location = New System.Drawing.Point(27, 24)
        Me.BtnInversionColors.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnInversionColors.Name = "BtnInversionColors"
        Me.BtnInversionColors.Size = New System.Drawing.Size(24, 22)
        Me.BtnInversionColors.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.BtnInversionColors, "Инверсия цветов")
        Me.BtnInversionColors.UseVisualStyleBackColor = False
        '
        'BtnMoveUpLeft
        '
        Me.BtnMoveUpLeft.BackColor = System.Drawing.SystemColors.Control
        Me.BtnMoveUpLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnMoveUpLeft.Image = ButtonImages.ARROW_LU
        Me.BtnMoveUpLeft.Location = New System.Drawing.Point(1, 1)
        Me.BtnMoveUpLeft.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnMoveUpLeft.Name = "BtnMoveUpLeft"
        Me.BtnMoveUpLeft.Size = New System.Drawing.Size(24, 21)
        Me.BtnMoveUpLeft.TabIndex = 20
        Me.BtnMoveUpLeft.UseVisualStyleBackColor = False
        '
        'BtnMoveUpRight
        '
        Me.BtnMoveUpRight.BackColor = System.Drawing.SystemColors.Control
        Me.BtnMoveUpRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnMoveUpRight.Image = ButtonImages.ARROW_RU
        Me.BtnMoveUpRight.Location = New System.Drawing.Point(53, 1)
        Me.BtnMoveUpRight.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnMoveUpRight.Name = "BtnMoveUpRight"
        Me.BtnMoveUpRight.Size = New System.Drawing.Size(24, 21)
        Me.BtnMoveUpRight.TabIndex = 22
        Me.BtnMoveUpRight.UseVisualStyleBackColor = False
        '
        'BtnMoveUp
        '
        Me.BtnMoveUp.BackColor = System.Drawing.SystemColors.Control
        Me.BtnMoveUp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnMoveUp.Image = ButtonImages.ARROW_U
        Me.BtnMoveUp.Location = New System.Drawing.Point(27, 1)
        Me.BtnMoveUp.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnMoveUp.Name = "BtnMoveUp"
        Me.BtnMoveUp.Size = New System.Drawing.Size(24, 21)
        Me.BtnMoveUp.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.BtnMoveUp, "Сдвинуть вверх")
        Me.BtnMoveUp.UseVisualStyleBackColor = False
        '
        'BtnMoveLeft
        '
        Me.BtnMoveLeft.BackColor = System.Drawing.SystemColors.Control
        Me.BtnMoveLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnMoveLeft.Image = ButtonImages.ARROW_L
        Me.BtnMoveLeft.Location = New System.Drawing.Point(1, 24)
        Me.BtnMoveLeft.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnMoveLeft.Name = "BtnMoveLeft"
        Me.BtnMoveLeft.Size = New System.Drawing.Size(24, 22)
        Me.BtnMoveLeft.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.BtnMoveLeft, "Сдвинуть влево")
        Me.BtnMoveLeft.UseVisualStyleBackColor = False
        '
        'BtnMoveDown
        '
        Me.BtnMoveDown.BackColor = System.Drawing.SystemColors.Control
        Me.BtnMoveDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnMoveDown.Image = ButtonImages.ARROW_D
        Me.BtnMoveDown.Location = New System.Drawing.Point(27, 48)
        Me.BtnMoveDown.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnMoveDown.Name = "BtnMoveDown"
        Me.BtnMoveDown.Size = New System.Drawing.Size(24, 23)
        Me.BtnMoveDown.TabIndex = 26
        Me.ToolTip1.SetToolTip(Me.BtnMoveDown, "Сдвинуть вниз")
        Me.BtnMoveDown.UseVisualStyleBackColor = False
        '
        'BtnMoveDownLeft
        '
        Me.BtnMoveDownLeft.BackColor = System.Drawing.SystemColors.Control
        Me.BtnMoveDownLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnMoveDownLeft.Image = ButtonImages.ARROW_LD
        Me.BtnMoveDownLeft.Location = New System.Drawing.Point(1, 48)
        Me.BtnMoveDownLeft.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnMoveDownLeft.Name = "BtnMoveDownLeft"
        Me.BtnMoveDownLeft.Size = New System.Drawing.Size(24, 23)
        Me.BtnMoveDownLeft.TabIndex = 25
        Me.BtnMoveDownLeft.UseVisualStyleBackColor = False
        '
        'BtnMoveDownRight
        '
        Me.BtnMoveDownRight.BackColor = System.Drawing.SystemColors.Control
        Me.BtnMoveDownRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnMoveDownRight.Image = ButtonImages.ARROW_RD
        Me.BtnMoveDownRight.Location = New System.Drawing.Point(53, 48)
        Me.BtnMoveDownRight.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnMoveDownRight.Name = "BtnMoveDownRight"
        Me.BtnMoveDownRight.Size = New System.Drawing.Size(24, 23)
        Me.BtnMoveDownRight.TabIndex = 27
        Me.BtnMoveDownRight.UseVisualStyleBackColor = False
        '
        'BtnMoveRight
        '
        Me.BtnMoveRight.BackColor = System.Drawing.SystemColors.Control
        Me.BtnMoveRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnMoveRight.Image = ButtonImages.ARROW_R
        Me.BtnMoveRight.Location = New System.Drawing.Point(53, 24)
        Me.BtnMoveRight.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnMoveRight.Name = "BtnMoveRight"
        Me.BtnMoveRight.Size = New System.Drawing.Size(24, 22)
        Me.BtnMoveRight.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.BtnMoveRight, "Сдвинуть вправо")
        Me.BtnMoveRight.UseVisualStyleBackColor = False
        '
        'BtnCopy
        '
        Me.BtnCopy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnCopy.Image = ButtonImages.l_copy
        Me.BtnCopy.Location = New System.Drawing.Point(182, 1)
        Me.BtnCopy.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnCopy.Name = "BtnCopy"
        Me.BtnCopy.Size = New System.Drawing.Size(37, 21)
        Me.BtnCopy.TabIndex = 37
        Me.ToolTip1.SetToolTip(Me.BtnCopy, "Скопировать")
        Me.BtnCopy.UseVisualStyleBackColor = True
        '
        'BtnPaste
        '
        Me.BtnPaste.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnPaste.Enabled = False
        Me.BtnPaste.Image = ButtonImages.l_paste
        Me.BtnPaste.Location = New System.Drawing.Point(182, 24)
        Me.BtnPaste.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnPaste.Name = "BtnPaste"
        Me.BtnPaste.Size = New System.Drawing.Size(37, 22)
        Me.BtnPaste.TabIndex = 32
        Me.ToolTip1.SetToolTip(Me.BtnPaste, "Вставить")
        Me.BtnPaste.UseVisualStyleBackColor = True
        '
        'BtnRedo
        '
        Me.BtnRedo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnRedo.Enabled = False
        Me.BtnRedo.Image = ButtonImages.next_
        Me.BtnRedo.Location = New System.Drawing.Point(156, 1)
        Me.BtnRedo.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnRedo.Name = "BtnRedo"
        Me.BtnRedo.Size = New System.Drawing.Size(24, 21)
        Me.BtnRedo.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.BtnRedo, "Далее")
        Me.BtnRedo.UseVisualStyleBackColor = True
        '
        'BtnUndo
        '
        Me.BtnUndo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnUndo.Enabled = False
        Me.BtnUndo.Image = ButtonImages.previous
        Me.BtnUndo.Location = New System.Drawing.Point(130, 1)
        Me.BtnUndo.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnUndo.Name = "BtnUndo"
        Me.BtnUndo.Size = New System.Drawing.Size(24, 21)
        Me.BtnUndo.TabIndex = 33
        Me.ToolTip1.SetToolTip(Me.BtnUndo, "Назад")
        Me.BtnUndo.UseVisualStyleBackColor = True
        '
        'BtnRotation90
        '
        Me.BtnRotation90.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BtnRotation90.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnRotation90.Image = ButtonImages.az_scroll_gorizontal
        Me.BtnRotation90.Location = New System.Drawing.Point(79, 1)
        Me.BtnRotation90.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnRotation90.Name = "BtnRotation90"
        Me.BtnRotation90.Size = New System.Drawing.Size(49, 21)
        Me.BtnRotation90.TabIndex = 16
        Me.BtnRotation90.Text = "1"
        Me.BtnRotation90.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.BtnRotation90, "Поворот на 90!")
        Me.BtnRotation90.UseVisualStyleBackColor = True
        '
        'BtnReflectHorizAxis
        '
        Me.BtnReflectHorizAxis.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BtnReflectHorizAxis.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnReflectHorizAxis.FlatAppearance.BorderSize = 0
        Me.BtnReflectHorizAxis.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.BtnReflectHorizAxis.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.BtnReflectHorizAxis.Image = ButtonImages.PRC_006_LEFT
        Me.BtnReflectHorizAxis.Location = New System.Drawing.Point(130, 24)
        Me.BtnReflectHorizAxis.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnReflectHorizAxis.Name = "BtnreflectHorizAxis"
        Me.BtnReflectHorizAxis.Size = New System.Drawing.Size(24, 22)
        Me.BtnReflectHorizAxis.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.BtnReflectHorizAxis, "Отражение горизонтально")
        Me.BtnReflectHorizAxis.UseVisualStyleBackColor = True
        '
        'BtnRotation180
        '
        Me.BtnRotation180.BackColor = System.Drawing.SystemColors.Control
        Me.BtnRotation180.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BtnRotation180.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnRotation180.Image = ButtonImages.az_scroll_gorizontal
        Me.BtnRotation180.Location = New System.Drawing.Point(79, 24)
        Me.BtnRotation180.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnRotation180.Name = "BtnRotation180"
        Me.BtnRotation180.Size = New System.Drawing.Size(49, 22)
        Me.BtnRotation180.TabIndex = 18
        Me.BtnRotation180.Text = "2"
        Me.BtnRotation180.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.BtnRotation180, "Поворот на 180!")
        Me.BtnRotation180.UseVisualStyleBackColor = True
        '
        'BtnReflectVertAxis
        '
        Me.BtnReflectVertAxis.AutoSize = True
        Me.BtnReflectVertAxis.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BtnReflectVertAxis.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnReflectVertAxis.Image = ButtonImages.PRC_009_UP
        Me.BtnReflectVertAxis.Location = New System.Drawing.Point(156, 24)
        Me.BtnReflectVertAxis.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnReflectVertAxis.Name = "BtnReflectVertAxis"
        Me.BtnReflectVertAxis.Size = New System.Drawing.Size(24, 22)
        Me.BtnReflectVertAxis.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.BtnReflectVertAxis, "Отражение вертикально")
        Me.BtnReflectVertAxis.UseVisualStyleBackColor = True
        '
        'BtnRotation270
        '
        Me.BtnRotation270.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BtnRotation270.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnRotation270.Image = ButtonImages.az_scroll_gorizontal
        Me.BtnRotation270.Location = New System.Drawing.Point(79, 48)
        Me.BtnRotation270.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnRotation270.Name = "BtnRotation270"
        Me.BtnRotation270.Size = New System.Drawing.Size(49, 23)
        Me.BtnRotation270.TabIndex = 17
        Me.BtnRotation270.Text = "3"
        Me.BtnRotation270.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.BtnRotation270, "Поворот на 270!")
        Me.BtnRotation270.UseVisualStyleBackColor = True
        '
        'BtnReflectDiag1Axis
        '
        Me.BtnReflectDiag1Axis.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BtnReflectDiag1Axis.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnReflectDiag1Axis.Image = ButtonImages.az_scroll_vertikal
        Me.BtnReflectDiag1Axis.Location = New System.Drawing.Point(156, 48)
        Me.BtnReflectDiag1Axis.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnReflectDiag1Axis.Name = "BtnReflectDiag1Axis"
        Me.BtnReflectDiag1Axis.Size = New System.Drawing.Size(24, 23)
        Me.BtnReflectDiag1Axis.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.BtnReflectDiag1Axis, "Отражение по побочной диагонали")
        Me.BtnReflectDiag1Axis.UseVisualStyleBackColor = True
        '
        'BtnReflectDiag2Axis
        '
        Me.BtnReflectDiag2Axis.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BtnReflectDiag2Axis.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnReflectDiag2Axis.Image = ButtonImages.az_scroll_diagonalTwo
        Me.BtnReflectDiag2Axis.Location = New System.Drawing.Point(130, 48)
        Me.BtnReflectDiag2Axis.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnReflectDiag2Axis.Name = "BtnReflectDiag2Axis"
        Me.BtnReflectDiag2Axis.Size = New System.Drawing.Size(24, 23)
        Me.BtnReflectDiag2Axis.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.BtnReflectDiag2Axis, "Отражение по побочной диагонали")
        Me.BtnReflectDiag2Axis.UseVisualStyleBackColor = True
        '
        'BtnBrush
        '
        Me.BtnBrush.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.BtnBrush.Image = ButtonImages.brush001
        Me.BtnBrush.Location = New System.Drawing.Point(182, 48)
        Me.BtnBrush.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnBrush.Name = "btnBrush"
        Me.BtnBrush.Size = New System.Drawing.Size(37, 23)
        Me.BtnBrush.TabIndex = 38
        Me.ToolTip1.SetToolTip(Me.BtnBrush, "Кисть")
        Me.BtnBrush.UseVisualStyleBackColor = True
        '
        'TableLayoutPanelColors
        '
        Me.TableLayoutPanelColors.ColumnCount = 8
        Me.TableLayoutPanelColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanelColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanelColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanelColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanelColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanelColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanelColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanelColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanelColors.Controls.Add(Me.Color1, 0, 0)
        Me.TableLayoutPanelColors.Controls.Add(Me.Color2, 1, 0)
        Me.TableLayoutPanelColors.Controls.Add(Me.Color3, 2, 0)
        Me.TableLayoutPanelColors.Controls.Add(Me.Color4, 3, 0)
        Me.TableLayoutPanelColors.Controls.Add(Me.Color5, 4, 0)
        Me.TableLayoutPanelColors.Controls.Add(Me.Color6, 5, 0)
        Me.TableLayoutPanelColors.Controls.Add(Me.Color7, 6, 0)
        Me.TableLayoutPanelColors.Controls.Add(Me.Color8, 7, 0)
        Me.TableLayoutPanelColors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelColors.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelColors.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanelColors.Name = "TableLayoutPanelColors"
        Me.TableLayoutPanelColors.RowCount = 1
        Me.TableLayoutPanelColors.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelColors.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanelColors.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanelColors.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanelColors.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanelColors.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanelColors.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanelColors.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanelColors.Size = New System.Drawing.Size(220, 18)
        Me.TableLayoutPanelColors.TabIndex = 11
        '
        'Color1
        '
        Me.Color1.BackColor = System.Drawing.Color.Black
        Me.Color1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Color1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Color1.Location = New System.Drawing.Point(3, 3)
        Me.Color1.Name = "Color1"
        Me.Color1.Size = New System.Drawing.Size(21, 12)
        Me.Color1.TabIndex = 0
        '
        'Color2
        '
        Me.Color2.BackColor = System.Drawing.Color.Black
        Me.Color2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Color2.Location = New System.Drawing.Point(30, 3)
        Me.Color2.Name = "Color2"
        Me.Color2.Size = New System.Drawing.Size(21, 12)
        Me.Color2.TabIndex = 1
        '
        'Color3
        '
        Me.Color3.BackColor = System.Drawing.Color.Black
        Me.Color3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Color3.Location = New System.Drawing.Point(57, 3)
        Me.Color3.Name = "Color3"
        Me.Color3.Size = New System.Drawing.Size(21, 12)
        Me.Color3.TabIndex = 2
        '
        'Color4
        '
        Me.Color4.BackColor = System.Drawing.Color.Black
        Me.Color4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Color4.Location = New System.Drawing.Point(84, 3)
        Me.Color4.Name = "Color4"
        Me.Color4.Size = New System.Drawing.Size(21, 12)
        Me.Color4.TabIndex = 3
        '
        'Color5
        '
        Me.Color5.BackColor = System.Drawing.Color.Black
        Me.Color5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Color5.Location = New System.Drawing.Point(111, 3)
        Me.Color5.Name = "Color5"
        Me.Color5.Size = New System.Drawing.Size(21, 12)
        Me.Color5.TabIndex = 4
        '
        'Color6
        '
        Me.Color6.BackColor = System.Drawing.Color.Black
        Me.Color6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Color6.Location = New System.Drawing.Point(138, 3)
        Me.Color6.Name = "Color6"
        Me.Color6.Size = New System.Drawing.Size(21, 12)
        Me.Color6.TabIndex = 5
        '
        'Color7
        '
        Me.Color7.BackColor = System.Drawing.Color.Black
        Me.Color7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Color7.Location = New System.Drawing.Point(165, 3)
        Me.Color7.Name = "Color7"
        Me.Color7.Size = New System.Drawing.Size(21, 12)
        Me.Color7.TabIndex = 6
        '
        'Color8
        '
        Me.Color8.BackColor = System.Drawing.Color.Black
        Me.Color8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Color8.Location = New System.Drawing.Point(192, 3)
        Me.Color8.Name = "Color8"
        Me.Color8.Size = New System.Drawing.Size(25, 12)
        Me.Color8.TabIndex = 7
        '
        'TableLayoutPanelAll
        '
        Me.TableLayoutPanelAll.ColumnCount = 1
        Me.TableLayoutPanelAll.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelAll.Controls.Add(Me.TableLayoutPanelColors, 0, 0)
        Me.TableLayoutPanelAll.Controls.Add(Me.TableLayoutPanelTools, 0, 1)
        Me.TableLayoutPanelAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelAll.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelAll.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanelAll.Name = "TableLayoutPanelAll"
        Me.TableLayoutPanelAll.RowCount = 2
        Me.TableLayoutPanelAll.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelAll.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 80.0!))
        Me.TableLayoutPanelAll.Size = New System.Drawing.Size(220, 90)
        Me.TableLayoutPanelAll.TabIndex = 31
        '
        'LedScreenEditorMulticolor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanelAll)
        Me.MinimumSize = New System.Drawing.Size(220, 90)
        Me.Name = "LedScreenEditorMulticolor"
        Me.Size = New System.Drawing.Size(220, 90)
        Me.TableLayoutPanelTools.ResumeLayout(False)
        Me.TableLayoutPanelTools.PerformLayout()
        Me.TableLayoutPanelColors.ResumeLayout(False)
        Me.TableLayoutPanelAll.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanelTools As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BtnInversionColors As System.Windows.Forms.Button
    Friend WithEvents BtnMoveUpLeft As System.Windows.Forms.Button
    Friend WithEvents BtnMoveUpRight As System.Windows.Forms.Button
    Friend WithEvents BtnMoveUp As System.Windows.Forms.Button
    Friend WithEvents BtnMoveLeft As System.Windows.Forms.Button
    Friend WithEvents BtnMoveDown As System.Windows.Forms.Button
    Friend WithEvents BtnMoveDownLeft As System.Windows.Forms.Button
    Friend WithEvents BtnMoveDownRight As System.Windows.Forms.Button
    Friend WithEvents BtnMoveRight As System.Windows.Forms.Button
    Friend WithEvents BtnUndo As System.Windows.Forms.Button
    Friend WithEvents BtnRedo As System.Windows.Forms.Button
    Friend WithEvents BtnRotation270 As System.Windows.Forms.Button
    Friend WithEvents BtnReflectDiag2Axis As System.Windows.Forms.Button
    Friend WithEvents BtnReflectHorizAxis As System.Windows.Forms.Button
    Friend WithEvents BtnRotation180 As System.Windows.Forms.Button
    Friend WithEvents BtnRotation90 As System.Windows.Forms.Button
    Friend WithEvents BtnCopy As System.Windows.Forms.Button
    Friend WithEvents BtnPaste As System.Windows.Forms.Button
    Friend WithEvents BtnReflectVertAxis As System.Windows.Forms.Button
    Friend WithEvents BtnReflectDiag1Axis As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanelColors As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Color1 As System.Windows.Forms.Panel
    Friend WithEvents Color2 As System.Windows.Forms.Panel
    Friend WithEvents Color3 As System.Windows.Forms.Panel
    Friend WithEvents Color4 As System.Windows.Forms.Panel
    Friend WithEvents Color5 As System.Windows.Forms.Panel
    Friend WithEvents Color6 As System.Windows.Forms.Panel
    Friend WithEvents Color7 As System.Windows.Forms.Panel
    Friend WithEvents Color8 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanelAll As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BtnBrush As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
