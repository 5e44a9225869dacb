<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fPlotform
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.txtFunction = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.mnufPlot = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPlot = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.picGraph = New System.Windows.Forms.PictureBox()
        Me.txtCenter = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtHeight = New System.Windows.Forms.TextBox()
        Me.lblPosition = New System.Windows.Forms.Label()
        Me.lblFunctionValue = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtPhaseLow = New System.Windows.Forms.TextBox()
        Me.ofdLoadFunction = New System.Windows.Forms.OpenFileDialog()
        Me.sfdSaveImageAndFunction = New System.Windows.Forms.SaveFileDialog()
        Me.txtPicHeight = New System.Windows.Forms.TextBox()
        Me.txtPicWidth = New System.Windows.Forms.TextBox()
        Me.btnCustomSize = New System.Windows.Forms.Button()
        Me.chkPolar = New System.Windows.Forms.CheckBox()
        Me.mnufPlot.SuspendLayout()
        CType(Me.picGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtFunction
        '
        Me.txtFunction.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFunction.Location = New System.Drawing.Point(48, 36)
        Me.txtFunction.Name = "txtFunction"
        Me.txtFunction.Size = New System.Drawing.Size(293, 22)
        Me.txtFunction.TabIndex = 1
        Me.txtFunction.Text = "Z"
        Me.txtFunction.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "f(z) ="
        '
        'mnufPlot
        '
        Me.mnufPlot.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuPlot, Me.mnuExit})
        Me.mnufPlot.Location = New System.Drawing.Point(0, 0)
        Me.mnufPlot.Name = "mnufPlot"
        Me.mnufPlot.Size = New System.Drawing.Size(486, 24)
        Me.mnufPlot.TabIndex = 3
        Me.mnufPlot.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpen, Me.mnuSave})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuOpen
        '
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.Size = New System.Drawing.Size(207, 22)
        Me.mnuOpen.Text = "&Open"
        '
        'mnuSave
        '
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(207, 22)
        Me.mnuSave.Text = "&Save Function and Image"
        '
        'mnuPlot
        '
        Me.mnuPlot.Name = "mnuPlot"
        Me.mnuPlot.Size = New System.Drawing.Size(40, 20)
        Me.mnuPlot.Text = "&Plot"
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(37, 20)
        Me.mnuExit.Text = "E&xit"
        '
        'picGraph
        '
        Me.picGraph.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picGraph.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picGraph.Location = New System.Drawing.Point(48, 100)
        Me.picGraph.Name = "picGraph"
        Me.picGraph.Size = New System.Drawing.Size(400, 400)
        Me.picGraph.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picGraph.TabIndex = 4
        Me.picGraph.TabStop = False
        '
        'txtCenter
        '
        Me.txtCenter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCenter.Location = New System.Drawing.Point(94, 74)
        Me.txtCenter.Name = "txtCenter"
        Me.txtCenter.Size = New System.Drawing.Size(100, 22)
        Me.txtCenter.TabIndex = 5
        Me.txtCenter.Text = "0"
        Me.txtCenter.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(45, 77)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Center"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(273, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Height"
        '
        'txtHeight
        '
        Me.txtHeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHeight.Location = New System.Drawing.Point(329, 74)
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.Size = New System.Drawing.Size(100, 22)
        Me.txtHeight.TabIndex = 8
        Me.txtHeight.Text = "10"
        Me.txtHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblPosition
        '
        Me.lblPosition.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblPosition.AutoEllipsis = True
        Me.lblPosition.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPosition.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPosition.Location = New System.Drawing.Point(48, 503)
        Me.lblPosition.Name = "lblPosition"
        Me.lblPosition.Size = New System.Drawing.Size(171, 23)
        Me.lblPosition.TabIndex = 9
        '
        'lblFunctionValue
        '
        Me.lblFunctionValue.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblFunctionValue.AutoEllipsis = True
        Me.lblFunctionValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFunctionValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFunctionValue.Location = New System.Drawing.Point(256, 503)
        Me.lblFunctionValue.Name = "lblFunctionValue"
        Me.lblFunctionValue.Size = New System.Drawing.Size(192, 23)
        Me.lblFunctionValue.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 537)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Start 2 pi range of argument at"
        '
        'txtPhaseLow
        '
        Me.txtPhaseLow.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.txtPhaseLow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPhaseLow.Location = New System.Drawing.Point(168, 535)
        Me.txtPhaseLow.Name = "txtPhaseLow"
        Me.txtPhaseLow.Size = New System.Drawing.Size(100, 22)
        Me.txtPhaseLow.TabIndex = 12
        Me.txtPhaseLow.Text = "-pi"
        Me.txtPhaseLow.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ofdLoadFunction
        '
        Me.ofdLoadFunction.FileName = "OpenFileDialog1"
        '
        'txtPicHeight
        '
        Me.txtPicHeight.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPicHeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPicHeight.Location = New System.Drawing.Point(431, 537)
        Me.txtPicHeight.Name = "txtPicHeight"
        Me.txtPicHeight.Size = New System.Drawing.Size(43, 22)
        Me.txtPicHeight.TabIndex = 13
        Me.txtPicHeight.Text = "400"
        Me.txtPicHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtPicWidth
        '
        Me.txtPicWidth.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPicWidth.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPicWidth.Location = New System.Drawing.Point(374, 537)
        Me.txtPicWidth.Name = "txtPicWidth"
        Me.txtPicWidth.Size = New System.Drawing.Size(51, 22)
        Me.txtPicWidth.TabIndex = 14
        Me.txtPicWidth.Text = "400"
        Me.txtPicWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnCustomSize
        '
        Me.btnCustomSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCustomSize.Location = New System.Drawing.Point(276, 536)
        Me.btnCustomSize.Name = "btnCustomSize"
        Me.btnCustomSize.Size = New System.Drawing.Size(92, 23)
        Me.btnCustomSize.TabIndex = 15
        Me.btnCustomSize.Text = "Set Image &Size"
        Me.btnCustomSize.UseVisualStyleBackColor = True
        '
        'chkPolar
        '
        Me.chkPolar.AutoSize = True
        Me.chkPolar.Location = New System.Drawing.Point(367, 36)
        Me.chkPolar.Name = "chkPolar"
        Me.chkPolar.Size = New System.Drawing.Size(109, 17)
        Me.chkPolar.TabIndex = 16
        Me.chkPolar.Text = "Polar Coordinates"
        Me.chkPolar.UseVisualStyleBackColor = True
        '
        'fPlotform
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(486, 562)
        Me.Controls.Add(Me.chkPolar)
        Me.Controls.Add(Me.btnCustomSize)
        Me.Controls.Add(Me.txtPicWidth)
        Me.Controls.Add(Me.txtPicHeight)
        Me.Controls.Add(Me.txtPhaseLow)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblFunctionValue)
        Me.Controls.Add(Me.lblPosition)
        Me.Controls.Add(Me.txtHeight)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtCenter)
        Me.Controls.Add(Me.picGraph)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFunction)
        Me.Controls.Add(Me.mnufPlot)
        Me.MainMenuStrip = Me.mnufPlot
        Me.MinimumSize = New System.Drawing.Size(502, 600)
        Me.Name = "fPlotform"
        Me.Text = "fPlot"
        Me.mnufPlot.ResumeLayout(False)
        Me.mnufPlot.PerformLayout()
        CType(Me.picGraph, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtFunction As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents mnufPlot As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPlot As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents picGraph As System.Windows.Forms.PictureBox
    Friend WithEvents txtCenter As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtHeight As System.Windows.Forms.TextBox
    Friend WithEvents lblPosition As System.Windows.Forms.Label
    Friend WithEvents lblFunctionValue As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPhaseLow As System.Windows.Forms.TextBox
    Friend WithEvents ofdLoadFunction As System.Windows.Forms.OpenFileDialog
    Friend WithEvents sfdSaveImageAndFunction As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtPicHeight As System.Windows.Forms.TextBox
    Friend WithEvents txtPicWidth As System.Windows.Forms.TextBox
    Friend WithEvents btnCustomSize As System.Windows.Forms.Button
    Friend WithEvents chkPolar As System.Windows.Forms.CheckBox

End Class
