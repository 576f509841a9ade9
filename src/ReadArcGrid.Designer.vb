Partial Class ReadArcGrid
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents cmdGo As System.Windows.Forms.Button
    Friend WithEvents txtOutput As System.Windows.Forms.TextBox
    Friend WithEvents lblStatement As System.Windows.Forms.Label
    Friend WithEvents txtBarWidth As System.Windows.Forms.TextBox
    Friend WithEvents lblBarWidth As System.Windows.Forms.Label
    Friend WithEvents grpDataType As System.Windows.Forms.GroupBox
    Friend WithEvents radArcGrid As System.Windows.Forms.RadioButton
    Friend WithEvents RadSurfer As System.Windows.Forms.RadioButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ReadArcGrid))
        Me.txtOutput = New System.Windows.Forms.TextBox()
        Me.cmdGo = New System.Windows.Forms.Button()
        Me.lblStatement = New System.Windows.Forms.Label()
        Me.txtBarWidth = New System.Windows.Forms.TextBox()
        Me.lblBarWidth = New System.Windows.Forms.Label()
        Me.grpDataType = New System.Windows.Forms.GroupBox()
        Me.radArcGrid = New System.Windows.Forms.RadioButton()
        Me.RadSurfer = New System.Windows.Forms.RadioButton()
        Me.grpDataType.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtOutput
        '
        Me.txtOutput.AcceptsReturn = True
        Me.txtOutput.AcceptsTab = True
        Me.txtOutput.AllowDrop = True
        Me.txtOutput.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOutput.AutoSize = False
        Me.txtOutput.Location = New System.Drawing.Point(8, 8)
        Me.txtOutput.Multiline = True
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtOutput.Size = New System.Drawing.Size(520, 496)
        Me.txtOutput.TabIndex = 6
        Me.txtOutput.Text = ""
        '
        'cmdGo
        '
        Me.cmdGo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGo.Location = New System.Drawing.Point(472, 520)
        Me.cmdGo.Name = "cmdGo"
        Me.cmdGo.Size = New System.Drawing.Size(56, 24)
        Me.cmdGo.TabIndex = 8
        Me.cmdGo.Text = "Go"
        '
        'lblStatement
        '
        Me.lblStatement.AllowDrop = True
        Me.lblStatement.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStatement.BackColor = System.Drawing.Color.White
        Me.lblStatement.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatement.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatement.Location = New System.Drawing.Point(8, 8)
        Me.lblStatement.Name = "lblStatement"
        Me.lblStatement.Size = New System.Drawing.Size(496, 496)
        Me.lblStatement.TabIndex = 9
        '
        'txtBarWidth
        '
        Me.txtBarWidth.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtBarWidth.Location = New System.Drawing.Point(272, 520)
        Me.txtBarWidth.Name = "txtBarWidth"
        Me.txtBarWidth.Size = New System.Drawing.Size(32, 20)
        Me.txtBarWidth.TabIndex = 10
        Me.txtBarWidth.Text = "1"
        Me.txtBarWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBarWidth
        '
        Me.lblBarWidth.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblBarWidth.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBarWidth.Location = New System.Drawing.Point(0, 520)
        Me.lblBarWidth.Name = "lblBarWidth"
        Me.lblBarWidth.Size = New System.Drawing.Size(288, 23)
        Me.lblBarWidth.TabIndex = 11
        Me.lblBarWidth.Text = "Histogram bar width (must be integer):"
        '
        'grpDataType
        '
        Me.grpDataType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpDataType.Controls.Add(Me.radArcGrid)
        Me.grpDataType.Controls.Add(Me.RadSurfer)
        Me.grpDataType.Location = New System.Drawing.Point(320, 510)
        Me.grpDataType.Name = "grpDataType"
        Me.grpDataType.Size = New System.Drawing.Size(144, 40)
        Me.grpDataType.TabIndex = 12
        Me.grpDataType.TabStop = False
        '
        'radArcGrid
        '
        Me.radArcGrid.Checked = True
        Me.radArcGrid.Location = New System.Drawing.Point(8, 10)
        Me.radArcGrid.Name = "radArcGrid"
        Me.radArcGrid.Size = New System.Drawing.Size(62, 24)
        Me.radArcGrid.TabIndex = 0
        Me.radArcGrid.TabStop = True
        Me.radArcGrid.Text = "ArcGrid"
        '
        'RadSurfer
        '
        Me.RadSurfer.Location = New System.Drawing.Point(80, 10)
        Me.RadSurfer.Name = "RadSurfer"
        Me.RadSurfer.Size = New System.Drawing.Size(62, 24)
        Me.RadSurfer.TabIndex = 13
        Me.RadSurfer.Text = "Surfer"
        '
        'ReadArcGrid
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(528, 550)
        Me.Controls.Add(Me.grpDataType)
        Me.Controls.Add(Me.txtBarWidth)
        Me.Controls.Add(Me.lblBarWidth)
        Me.Controls.Add(Me.lblStatement)
        Me.Controls.Add(Me.cmdGo)
        Me.Controls.Add(Me.txtOutput)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ReadArcGrid"
        Me.Text = "ReadArcGrid (v 1.0.0)"
        Me.grpDataType.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
