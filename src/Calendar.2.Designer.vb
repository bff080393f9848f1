Partial Class Calendar
#Region "Windows Form Designer generated code "
	Inherits System.Windows.Forms.UserControl
	'UserControl overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tbLongDate = New System.Windows.Forms.TextBox
        Me.tbMonth = New System.Windows.Forms.TextBox
        Me.tbYear = New System.Windows.Forms.TextBox
        Me.cmdNextYear = New System.Windows.Forms.Button
        Me.cmdPreviousYear = New System.Windows.Forms.Button
        Me.cmdNextMonth = New System.Windows.Forms.Button
        Me.cmdPreviousMonth = New System.Windows.Forms.Button
        Me.Line1 = New System.Windows.Forms.Label
        Me._lblDay_42 = New System.Windows.Forms.Label
        Me._lblDay_41 = New System.Windows.Forms.Label
        Me._lblDay_40 = New System.Windows.Forms.Label
        Me._lblDay_39 = New System.Windows.Forms.Label
        Me._lblDay_38 = New System.Windows.Forms.Label
        Me._lblDay_37 = New System.Windows.Forms.Label
        Me._lblDay_36 = New System.Windows.Forms.Label
        Me._lblDay_35 = New System.Windows.Forms.Label
        Me._lblDay_34 = New System.Windows.Forms.Label
        Me._lblDay_33 = New System.Windows.Forms.Label
        Me._lblDay_32 = New System.Windows.Forms.Label
        Me._lblDay_31 = New System.Windows.Forms.Label
        Me._lblDay_30 = New System.Windows.Forms.Label
        Me._lblDay_29 = New System.Windows.Forms.Label
        Me._lblDay_28 = New System.Windows.Forms.Label
        Me._lblDay_27 = New System.Windows.Forms.Label
        Me._lblDay_26 = New System.Windows.Forms.Label
        Me._lblDay_25 = New System.Windows.Forms.Label
        Me._lblDay_24 = New System.Windows.Forms.Label
        Me._lblDay_23 = New System.Windows.Forms.Label
        Me._lblDay_22 = New System.Windows.Forms.Label
        Me._lblDay_21 = New System.Windows.Forms.Label
        Me._lblDay_20 = New System.Windows.Forms.Label
        Me._lblDay_19 = New System.Windows.Forms.Label
        Me._lblDay_18 = New System.Windows.Forms.Label
        Me._lblDay_17 = New System.Windows.Forms.Label
        Me._lblDay_16 = New System.Windows.Forms.Label
        Me._lblDay_15 = New System.Windows.Forms.Label
        Me._lblDay_14 = New System.Windows.Forms.Label
        Me._lblDay_13 = New System.Windows.Forms.Label
        Me._lblDay_12 = New System.Windows.Forms.Label
        Me._lblDay_11 = New System.Windows.Forms.Label
        Me._lblDay_10 = New System.Windows.Forms.Label
        Me._lblDay_9 = New System.Windows.Forms.Label
        Me._lblDay_8 = New System.Windows.Forms.Label
        Me._lblDay_7 = New System.Windows.Forms.Label
        Me._lblDay_6 = New System.Windows.Forms.Label
        Me._lblDay_5 = New System.Windows.Forms.Label
        Me._lblDay_4 = New System.Windows.Forms.Label
        Me._lblDay_3 = New System.Windows.Forms.Label
        Me._lblDay_2 = New System.Windows.Forms.Label
        Me._lblHead_7 = New System.Windows.Forms.Label
        Me._lblHead_6 = New System.Windows.Forms.Label
        Me._lblHead_5 = New System.Windows.Forms.Label
        Me._lblHead_4 = New System.Windows.Forms.Label
        Me._lblHead_3 = New System.Windows.Forms.Label
        Me._lblHead_2 = New System.Windows.Forms.Label
        Me._lblDay_1 = New System.Windows.Forms.Label
        Me._lblHead_1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'tbLongDate
        '
        Me.tbLongDate.AcceptsReturn = True
        Me.tbLongDate.AutoSize = False
        Me.tbLongDate.BackColor = System.Drawing.SystemColors.Control
        Me.tbLongDate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tbLongDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbLongDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tbLongDate.Location = New System.Drawing.Point(8, 8)
        Me.tbLongDate.MaxLength = 0
        Me.tbLongDate.Name = "tbLongDate"
        Me.tbLongDate.ReadOnly = True
        Me.tbLongDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tbLongDate.Size = New System.Drawing.Size(201, 19)
        Me.tbLongDate.TabIndex = 1
        Me.tbLongDate.Text = ""
        '
        'tbMonth
        '
        Me.tbMonth.AcceptsReturn = True
        Me.tbMonth.AutoSize = False
        Me.tbMonth.BackColor = System.Drawing.SystemColors.Control
        Me.tbMonth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tbMonth.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbMonth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tbMonth.Location = New System.Drawing.Point(24, 40)
        Me.tbMonth.MaxLength = 0
        Me.tbMonth.Name = "tbMonth"
        Me.tbMonth.ReadOnly = True
        Me.tbMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tbMonth.Size = New System.Drawing.Size(73, 19)
        Me.tbMonth.TabIndex = 2
        Me.tbMonth.TabStop = False
        Me.tbMonth.Text = ""
        Me.tbMonth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tbYear
        '
        Me.tbYear.AcceptsReturn = True
        Me.tbYear.AutoSize = False
        Me.tbYear.BackColor = System.Drawing.SystemColors.Control
        Me.tbYear.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tbYear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbYear.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tbYear.Location = New System.Drawing.Point(136, 40)
        Me.tbYear.MaxLength = 0
        Me.tbYear.Name = "tbYear"
        Me.tbYear.ReadOnly = True
        Me.tbYear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tbYear.Size = New System.Drawing.Size(57, 19)
        Me.tbYear.TabIndex = 3
        Me.tbYear.TabStop = False
        Me.tbYear.Text = ""
        Me.tbYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdNextYear
        '
        Me.cmdNextYear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNextYear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNextYear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNextYear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNextYear.Location = New System.Drawing.Point(192, 40)
        Me.cmdNextYear.Name = "cmdNextYear"
        Me.cmdNextYear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNextYear.Size = New System.Drawing.Size(17, 17)
        Me.cmdNextYear.TabIndex = 55
        Me.cmdNextYear.Text = ">"
        '
        'cmdPreviousYear
        '
        Me.cmdPreviousYear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPreviousYear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPreviousYear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreviousYear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPreviousYear.Location = New System.Drawing.Point(120, 40)
        Me.cmdPreviousYear.Name = "cmdPreviousYear"
        Me.cmdPreviousYear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPreviousYear.Size = New System.Drawing.Size(17, 17)
        Me.cmdPreviousYear.TabIndex = 54
        Me.cmdPreviousYear.Text = "<"
        '
        'cmdNextMonth
        '
        Me.cmdNextMonth.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNextMonth.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNextMonth.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNextMonth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNextMonth.Location = New System.Drawing.Point(96, 40)
        Me.cmdNextMonth.Name = "cmdNextMonth"
        Me.cmdNextMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNextMonth.Size = New System.Drawing.Size(17, 17)
        Me.cmdNextMonth.TabIndex = 53
        Me.cmdNextMonth.Text = ">"
        '
        'cmdPreviousMonth
        '
        Me.cmdPreviousMonth.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPreviousMonth.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPreviousMonth.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPreviousMonth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPreviousMonth.Location = New System.Drawing.Point(8, 40)
        Me.cmdPreviousMonth.Name = "cmdPreviousMonth"
        Me.cmdPreviousMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPreviousMonth.Size = New System.Drawing.Size(17, 17)
        Me.cmdPreviousMonth.TabIndex = 52
        Me.cmdPreviousMonth.Text = "<"
        '
        'Line1
        '
        Me.Line1.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line1.Location = New System.Drawing.Point(8, 84)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(200, 1)
        Me.Line1.TabIndex = 56
        '
        '_lblDay_42
        '
        Me._lblDay_42.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_42.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_42.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_42.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_42.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_42.Location = New System.Drawing.Point(168, 168)
        Me._lblDay_42.Name = "_lblDay_42"
        Me._lblDay_42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_42.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_42.TabIndex = 51
        '
        '_lblDay_41
        '
        Me._lblDay_41.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_41.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_41.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_41.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_41.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_41.Location = New System.Drawing.Point(144, 168)
        Me._lblDay_41.Name = "_lblDay_41"
        Me._lblDay_41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_41.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_41.TabIndex = 50
        '
        '_lblDay_40
        '
        Me._lblDay_40.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_40.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_40.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_40.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_40.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_40.Location = New System.Drawing.Point(120, 168)
        Me._lblDay_40.Name = "_lblDay_40"
        Me._lblDay_40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_40.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_40.TabIndex = 49
        '
        '_lblDay_39
        '
        Me._lblDay_39.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_39.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_39.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_39.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_39.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_39.Location = New System.Drawing.Point(96, 168)
        Me._lblDay_39.Name = "_lblDay_39"
        Me._lblDay_39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_39.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_39.TabIndex = 48
        '
        '_lblDay_38
        '
        Me._lblDay_38.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_38.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_38.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_38.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_38.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_38.Location = New System.Drawing.Point(72, 168)
        Me._lblDay_38.Name = "_lblDay_38"
        Me._lblDay_38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_38.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_38.TabIndex = 47
        '
        '_lblDay_37
        '
        Me._lblDay_37.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_37.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_37.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_37.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_37.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_37.Location = New System.Drawing.Point(48, 168)
        Me._lblDay_37.Name = "_lblDay_37"
        Me._lblDay_37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_37.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_37.TabIndex = 46
        '
        '_lblDay_36
        '
        Me._lblDay_36.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_36.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_36.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_36.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_36.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_36.Location = New System.Drawing.Point(24, 168)
        Me._lblDay_36.Name = "_lblDay_36"
        Me._lblDay_36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_36.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_36.TabIndex = 45
        '
        '_lblDay_35
        '
        Me._lblDay_35.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_35.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_35.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_35.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_35.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_35.Location = New System.Drawing.Point(168, 152)
        Me._lblDay_35.Name = "_lblDay_35"
        Me._lblDay_35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_35.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_35.TabIndex = 44
        '
        '_lblDay_34
        '
        Me._lblDay_34.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_34.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_34.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_34.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_34.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_34.Location = New System.Drawing.Point(144, 152)
        Me._lblDay_34.Name = "_lblDay_34"
        Me._lblDay_34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_34.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_34.TabIndex = 43
        '
        '_lblDay_33
        '
        Me._lblDay_33.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_33.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_33.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_33.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_33.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_33.Location = New System.Drawing.Point(120, 152)
        Me._lblDay_33.Name = "_lblDay_33"
        Me._lblDay_33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_33.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_33.TabIndex = 42
        '
        '_lblDay_32
        '
        Me._lblDay_32.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_32.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_32.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_32.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_32.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_32.Location = New System.Drawing.Point(96, 152)
        Me._lblDay_32.Name = "_lblDay_32"
        Me._lblDay_32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_32.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_32.TabIndex = 41
        '
        '_lblDay_31
        '
        Me._lblDay_31.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_31.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_31.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_31.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_31.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_31.Location = New System.Drawing.Point(72, 152)
        Me._lblDay_31.Name = "_lblDay_31"
        Me._lblDay_31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_31.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_31.TabIndex = 40
        '
        '_lblDay_30
        '
        Me._lblDay_30.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_30.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_30.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_30.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_30.Location = New System.Drawing.Point(48, 152)
        Me._lblDay_30.Name = "_lblDay_30"
        Me._lblDay_30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_30.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_30.TabIndex = 39
        '
        '_lblDay_29
        '
        Me._lblDay_29.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_29.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_29.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_29.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_29.Location = New System.Drawing.Point(24, 152)
        Me._lblDay_29.Name = "_lblDay_29"
        Me._lblDay_29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_29.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_29.TabIndex = 38
        '
        '_lblDay_28
        '
        Me._lblDay_28.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_28.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_28.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_28.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_28.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_28.Location = New System.Drawing.Point(168, 136)
        Me._lblDay_28.Name = "_lblDay_28"
        Me._lblDay_28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_28.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_28.TabIndex = 37
        '
        '_lblDay_27
        '
        Me._lblDay_27.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_27.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_27.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_27.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_27.Location = New System.Drawing.Point(144, 136)
        Me._lblDay_27.Name = "_lblDay_27"
        Me._lblDay_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_27.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_27.TabIndex = 36
        '
        '_lblDay_26
        '
        Me._lblDay_26.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_26.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_26.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_26.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_26.Location = New System.Drawing.Point(120, 136)
        Me._lblDay_26.Name = "_lblDay_26"
        Me._lblDay_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_26.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_26.TabIndex = 35
        '
        '_lblDay_25
        '
        Me._lblDay_25.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_25.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_25.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_25.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_25.Location = New System.Drawing.Point(96, 136)
        Me._lblDay_25.Name = "_lblDay_25"
        Me._lblDay_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_25.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_25.TabIndex = 34
        '
        '_lblDay_24
        '
        Me._lblDay_24.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_24.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_24.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_24.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_24.Location = New System.Drawing.Point(72, 136)
        Me._lblDay_24.Name = "_lblDay_24"
        Me._lblDay_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_24.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_24.TabIndex = 33
        '
        '_lblDay_23
        '
        Me._lblDay_23.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_23.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_23.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_23.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_23.Location = New System.Drawing.Point(48, 136)
        Me._lblDay_23.Name = "_lblDay_23"
        Me._lblDay_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_23.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_23.TabIndex = 32
        '
        '_lblDay_22
        '
        Me._lblDay_22.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_22.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_22.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_22.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_22.Location = New System.Drawing.Point(24, 136)
        Me._lblDay_22.Name = "_lblDay_22"
        Me._lblDay_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_22.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_22.TabIndex = 31
        '
        '_lblDay_21
        '
        Me._lblDay_21.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_21.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_21.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_21.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_21.Location = New System.Drawing.Point(168, 120)
        Me._lblDay_21.Name = "_lblDay_21"
        Me._lblDay_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_21.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_21.TabIndex = 30
        '
        '_lblDay_20
        '
        Me._lblDay_20.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_20.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_20.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_20.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_20.Location = New System.Drawing.Point(144, 120)
        Me._lblDay_20.Name = "_lblDay_20"
        Me._lblDay_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_20.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_20.TabIndex = 29
        '
        '_lblDay_19
        '
        Me._lblDay_19.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_19.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_19.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_19.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_19.Location = New System.Drawing.Point(120, 120)
        Me._lblDay_19.Name = "_lblDay_19"
        Me._lblDay_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_19.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_19.TabIndex = 28
        '
        '_lblDay_18
        '
        Me._lblDay_18.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_18.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_18.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_18.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_18.Location = New System.Drawing.Point(96, 120)
        Me._lblDay_18.Name = "_lblDay_18"
        Me._lblDay_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_18.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_18.TabIndex = 27
        '
        '_lblDay_17
        '
        Me._lblDay_17.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_17.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_17.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_17.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_17.Location = New System.Drawing.Point(72, 120)
        Me._lblDay_17.Name = "_lblDay_17"
        Me._lblDay_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_17.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_17.TabIndex = 26
        '
        '_lblDay_16
        '
        Me._lblDay_16.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_16.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_16.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_16.Location = New System.Drawing.Point(48, 120)
        Me._lblDay_16.Name = "_lblDay_16"
        Me._lblDay_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_16.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_16.TabIndex = 25
        '
        '_lblDay_15
        '
        Me._lblDay_15.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_15.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_15.Location = New System.Drawing.Point(24, 120)
        Me._lblDay_15.Name = "_lblDay_15"
        Me._lblDay_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_15.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_15.TabIndex = 24
        '
        '_lblDay_14
        '
        Me._lblDay_14.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_14.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_14.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_14.Location = New System.Drawing.Point(168, 104)
        Me._lblDay_14.Name = "_lblDay_14"
        Me._lblDay_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_14.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_14.TabIndex = 23
        '
        '_lblDay_13
        '
        Me._lblDay_13.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_13.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_13.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_13.Location = New System.Drawing.Point(144, 104)
        Me._lblDay_13.Name = "_lblDay_13"
        Me._lblDay_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_13.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_13.TabIndex = 22
        '
        '_lblDay_12
        '
        Me._lblDay_12.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_12.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_12.Location = New System.Drawing.Point(120, 104)
        Me._lblDay_12.Name = "_lblDay_12"
        Me._lblDay_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_12.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_12.TabIndex = 21
        '
        '_lblDay_11
        '
        Me._lblDay_11.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_11.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_11.Location = New System.Drawing.Point(96, 104)
        Me._lblDay_11.Name = "_lblDay_11"
        Me._lblDay_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_11.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_11.TabIndex = 20
        '
        '_lblDay_10
        '
        Me._lblDay_10.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_10.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_10.Location = New System.Drawing.Point(72, 104)
        Me._lblDay_10.Name = "_lblDay_10"
        Me._lblDay_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_10.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_10.TabIndex = 19
        '
        '_lblDay_9
        '
        Me._lblDay_9.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_9.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_9.Location = New System.Drawing.Point(48, 104)
        Me._lblDay_9.Name = "_lblDay_9"
        Me._lblDay_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_9.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_9.TabIndex = 18
        '
        '_lblDay_8
        '
        Me._lblDay_8.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_8.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_8.Location = New System.Drawing.Point(24, 104)
        Me._lblDay_8.Name = "_lblDay_8"
        Me._lblDay_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_8.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_8.TabIndex = 17
        '
        '_lblDay_7
        '
        Me._lblDay_7.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_7.Location = New System.Drawing.Point(168, 88)
        Me._lblDay_7.Name = "_lblDay_7"
        Me._lblDay_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_7.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_7.TabIndex = 16
        '
        '_lblDay_6
        '
        Me._lblDay_6.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_6.Location = New System.Drawing.Point(144, 88)
        Me._lblDay_6.Name = "_lblDay_6"
        Me._lblDay_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_6.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_6.TabIndex = 15
        '
        '_lblDay_5
        '
        Me._lblDay_5.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_5.Location = New System.Drawing.Point(120, 88)
        Me._lblDay_5.Name = "_lblDay_5"
        Me._lblDay_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_5.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_5.TabIndex = 14
        '
        '_lblDay_4
        '
        Me._lblDay_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_4.Location = New System.Drawing.Point(96, 88)
        Me._lblDay_4.Name = "_lblDay_4"
        Me._lblDay_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_4.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_4.TabIndex = 13
        '
        '_lblDay_3
        '
        Me._lblDay_3.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_3.Location = New System.Drawing.Point(72, 88)
        Me._lblDay_3.Name = "_lblDay_3"
        Me._lblDay_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_3.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_3.TabIndex = 12
        '
        '_lblDay_2
        '
        Me._lblDay_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_2.Location = New System.Drawing.Point(48, 88)
        Me._lblDay_2.Name = "_lblDay_2"
        Me._lblDay_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_2.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_2.TabIndex = 11
        '
        '_lblHead_7
        '
        Me._lblHead_7.BackColor = System.Drawing.SystemColors.Control
        Me._lblHead_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHead_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHead_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblHead_7.Location = New System.Drawing.Point(168, 64)
        Me._lblHead_7.Name = "_lblHead_7"
        Me._lblHead_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHead_7.Size = New System.Drawing.Size(25, 17)
        Me._lblHead_7.TabIndex = 10
        Me._lblHead_7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblHead_6
        '
        Me._lblHead_6.BackColor = System.Drawing.SystemColors.Control
        Me._lblHead_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHead_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHead_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblHead_6.Location = New System.Drawing.Point(144, 64)
        Me._lblHead_6.Name = "_lblHead_6"
        Me._lblHead_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHead_6.Size = New System.Drawing.Size(25, 17)
        Me._lblHead_6.TabIndex = 9
        Me._lblHead_6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblHead_5
        '
        Me._lblHead_5.BackColor = System.Drawing.SystemColors.Control
        Me._lblHead_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHead_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHead_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblHead_5.Location = New System.Drawing.Point(120, 64)
        Me._lblHead_5.Name = "_lblHead_5"
        Me._lblHead_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHead_5.Size = New System.Drawing.Size(25, 17)
        Me._lblHead_5.TabIndex = 8
        Me._lblHead_5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblHead_4
        '
        Me._lblHead_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblHead_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHead_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHead_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblHead_4.Location = New System.Drawing.Point(96, 64)
        Me._lblHead_4.Name = "_lblHead_4"
        Me._lblHead_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHead_4.Size = New System.Drawing.Size(25, 17)
        Me._lblHead_4.TabIndex = 7
        Me._lblHead_4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblHead_3
        '
        Me._lblHead_3.BackColor = System.Drawing.SystemColors.Control
        Me._lblHead_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHead_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHead_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblHead_3.Location = New System.Drawing.Point(72, 64)
        Me._lblHead_3.Name = "_lblHead_3"
        Me._lblHead_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHead_3.Size = New System.Drawing.Size(25, 17)
        Me._lblHead_3.TabIndex = 6
        Me._lblHead_3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblHead_2
        '
        Me._lblHead_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblHead_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHead_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHead_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblHead_2.Location = New System.Drawing.Point(48, 64)
        Me._lblHead_2.Name = "_lblHead_2"
        Me._lblHead_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHead_2.Size = New System.Drawing.Size(25, 17)
        Me._lblHead_2.TabIndex = 5
        Me._lblHead_2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblDay_1
        '
        Me._lblDay_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblDay_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblDay_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDay_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDay_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblDay_1.Location = New System.Drawing.Point(24, 88)
        Me._lblDay_1.Name = "_lblDay_1"
        Me._lblDay_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDay_1.Size = New System.Drawing.Size(25, 17)
        Me._lblDay_1.TabIndex = 4
        '
        '_lblHead_1
        '
        Me._lblHead_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblHead_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHead_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHead_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblHead_1.Location = New System.Drawing.Point(24, 64)
        Me._lblHead_1.Name = "_lblHead_1"
        Me._lblHead_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHead_1.Size = New System.Drawing.Size(25, 17)
        Me._lblHead_1.TabIndex = 0
        Me._lblHead_1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Calendar
        '
        Me.Controls.Add(Me.tbLongDate)
        Me.Controls.Add(Me.tbMonth)
        Me.Controls.Add(Me.tbYear)
        Me.Controls.Add(Me.cmdNextYear)
        Me.Controls.Add(Me.cmdPreviousYear)
        Me.Controls.Add(Me.cmdNextMonth)
        Me.Controls.Add(Me.cmdPreviousMonth)
        Me.Controls.Add(Me.Line1)
        Me.Controls.Add(Me._lblDay_42)
        Me.Controls.Add(Me._lblDay_41)
        Me.Controls.Add(Me._lblDay_40)
        Me.Controls.Add(Me._lblDay_39)
        Me.Controls.Add(Me._lblDay_38)
        Me.Controls.Add(Me._lblDay_37)
        Me.Controls.Add(Me._lblDay_36)
        Me.Controls.Add(Me._lblDay_35)
        Me.Controls.Add(Me._lblDay_34)
        Me.Controls.Add(Me._lblDay_33)
        Me.Controls.Add(Me._lblDay_32)
        Me.Controls.Add(Me._lblDay_31)
        Me.Controls.Add(Me._lblDay_30)
        Me.Controls.Add(Me._lblDay_29)
        Me.Controls.Add(Me._lblDay_28)
        Me.Controls.Add(Me._lblDay_27)
        Me.Controls.Add(Me._lblDay_26)
        Me.Controls.Add(Me._lblDay_25)
        Me.Controls.Add(Me._lblDay_24)
        Me.Controls.Add(Me._lblDay_23)
        Me.Controls.Add(Me._lblDay_22)
        Me.Controls.Add(Me._lblDay_21)
        Me.Controls.Add(Me._lblDay_20)
        Me.Controls.Add(Me._lblDay_19)
        Me.Controls.Add(Me._lblDay_18)
        Me.Controls.Add(Me._lblDay_17)
        Me.Controls.Add(Me._lblDay_16)
        Me.Controls.Add(Me._lblDay_15)
        Me.Controls.Add(Me._lblDay_14)
        Me.Controls.Add(Me._lblDay_13)
        Me.Controls.Add(Me._lblDay_12)
        Me.Controls.Add(Me._lblDay_11)
        Me.Controls.Add(Me._lblDay_10)
        Me.Controls.Add(Me._lblDay_9)
        Me.Controls.Add(Me._lblDay_8)
        Me.Controls.Add(Me._lblDay_7)
        Me.Controls.Add(Me._lblDay_6)
        Me.Controls.Add(Me._lblDay_5)
        Me.Controls.Add(Me._lblDay_4)
        Me.Controls.Add(Me._lblDay_3)
        Me.Controls.Add(Me._lblDay_2)
        Me.Controls.Add(Me._lblHead_7)
        Me.Controls.Add(Me._lblHead_6)
        Me.Controls.Add(Me._lblHead_5)
        Me.Controls.Add(Me._lblHead_4)
        Me.Controls.Add(Me._lblHead_3)
        Me.Controls.Add(Me._lblHead_2)
        Me.Controls.Add(Me._lblDay_1)
        Me.Controls.Add(Me._lblHead_1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "Calendar"
        Me.Size = New System.Drawing.Size(222, 203)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
