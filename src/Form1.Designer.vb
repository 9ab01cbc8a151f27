<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnOldTPL = New System.Windows.Forms.Button()
        Me.btnOldBIN = New System.Windows.Forms.Button()
        Me.btnNewBIN = New System.Windows.Forms.Button()
        Me.btnNewTPL = New System.Windows.Forms.Button()
        Me.pnlDiagram = New System.Windows.Forms.Panel()
        Me.btnConvertArt = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnSaveTPL = New System.Windows.Forms.Button()
        Me.btnSaveBIN = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnSaveASM = New System.Windows.Forms.Button()
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog()
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog()
        Me.chkColoredLines = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Old Palette:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 272)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 15)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "New Palette:"
        '
        'btnOldTPL
        '
        Me.btnOldTPL.Location = New System.Drawing.Point(344, 16)
        Me.btnOldTPL.Name = "btnOldTPL"
        Me.btnOldTPL.Size = New System.Drawing.Size(75, 23)
        Me.btnOldTPL.TabIndex = 1
        Me.btnOldTPL.Text = "Load TPL"
        Me.btnOldTPL.UseVisualStyleBackColor = True
        '
        'btnOldBIN
        '
        Me.btnOldBIN.Location = New System.Drawing.Point(344, 40)
        Me.btnOldBIN.Name = "btnOldBIN"
        Me.btnOldBIN.Size = New System.Drawing.Size(75, 23)
        Me.btnOldBIN.TabIndex = 2
        Me.btnOldBIN.Text = "Load BIN"
        Me.btnOldBIN.UseVisualStyleBackColor = True
        '
        'btnNewBIN
        '
        Me.btnNewBIN.Location = New System.Drawing.Point(344, 264)
        Me.btnNewBIN.Name = "btnNewBIN"
        Me.btnNewBIN.Size = New System.Drawing.Size(75, 23)
        Me.btnNewBIN.TabIndex = 7
        Me.btnNewBIN.Text = "Load BIN"
        Me.btnNewBIN.UseVisualStyleBackColor = True
        '
        'btnNewTPL
        '
        Me.btnNewTPL.Location = New System.Drawing.Point(344, 240)
        Me.btnNewTPL.Name = "btnNewTPL"
        Me.btnNewTPL.Size = New System.Drawing.Size(75, 23)
        Me.btnNewTPL.TabIndex = 6
        Me.btnNewTPL.Text = "Load TPL"
        Me.btnNewTPL.UseVisualStyleBackColor = True
        '
        'pnlDiagram
        '
        Me.pnlDiagram.Location = New System.Drawing.Point(96, 16)
        Me.pnlDiagram.Name = "pnlDiagram"
        Me.pnlDiagram.Size = New System.Drawing.Size(240, 272)
        Me.pnlDiagram.TabIndex = 4
        '
        'btnConvertArt
        '
        Me.btnConvertArt.Location = New System.Drawing.Point(224, 336)
        Me.btnConvertArt.Name = "btnConvertArt"
        Me.btnConvertArt.Size = New System.Drawing.Size(184, 23)
        Me.btnConvertArt.TabIndex = 12
        Me.btnConvertArt.Text = "Convert uncompressed art file..."
        Me.btnConvertArt.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 64)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Click and drag for custom recolorings."
        '
        'btnSaveTPL
        '
        Me.btnSaveTPL.Location = New System.Drawing.Point(288, 304)
        Me.btnSaveTPL.Name = "btnSaveTPL"
        Me.btnSaveTPL.Size = New System.Drawing.Size(40, 23)
        Me.btnSaveTPL.TabIndex = 9
        Me.btnSaveTPL.Text = "TPL"
        Me.btnSaveTPL.UseVisualStyleBackColor = True
        '
        'btnSaveBIN
        '
        Me.btnSaveBIN.Location = New System.Drawing.Point(328, 304)
        Me.btnSaveBIN.Name = "btnSaveBIN"
        Me.btnSaveBIN.Size = New System.Drawing.Size(40, 23)
        Me.btnSaveBIN.TabIndex = 10
        Me.btnSaveBIN.Text = "BIN"
        Me.btnSaveBIN.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(112, 304)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(168, 24)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Save old palette in new order:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSaveASM
        '
        Me.btnSaveASM.Location = New System.Drawing.Point(368, 304)
        Me.btnSaveASM.Name = "btnSaveASM"
        Me.btnSaveASM.Size = New System.Drawing.Size(40, 23)
        Me.btnSaveASM.TabIndex = 11
        Me.btnSaveASM.Text = "ASM"
        Me.btnSaveASM.UseVisualStyleBackColor = True
        '
        'chkColoredLines
        '
        Me.chkColoredLines.AutoSize = True
        Me.chkColoredLines.Checked = True
        Me.chkColoredLines.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkColoredLines.Location = New System.Drawing.Point(16, 336)
        Me.chkColoredLines.Name = "chkColoredLines"
        Me.chkColoredLines.Size = New System.Drawing.Size(95, 19)
        Me.chkColoredLines.TabIndex = 13
        Me.chkColoredLines.Text = "Colored lines"
        Me.chkColoredLines.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(425, 369)
        Me.Controls.Add(Me.chkColoredLines)
        Me.Controls.Add(Me.btnSaveASM)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnSaveBIN)
        Me.Controls.Add(Me.btnSaveTPL)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnConvertArt)
        Me.Controls.Add(Me.pnlDiagram)
        Me.Controls.Add(Me.btnNewBIN)
        Me.Controls.Add(Me.btnNewTPL)
        Me.Controls.Add(Me.btnOldBIN)
        Me.Controls.Add(Me.btnOldTPL)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "Palette Converter"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnOldTPL As System.Windows.Forms.Button
    Friend WithEvents btnOldBIN As System.Windows.Forms.Button
    Friend WithEvents btnNewBIN As System.Windows.Forms.Button
    Friend WithEvents btnNewTPL As System.Windows.Forms.Button
    Friend WithEvents pnlDiagram As System.Windows.Forms.Panel
    Friend WithEvents btnConvertArt As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnSaveTPL As System.Windows.Forms.Button
    Friend WithEvents btnSaveBIN As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnSaveASM As System.Windows.Forms.Button
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents chkColoredLines As System.Windows.Forms.CheckBox

End Class
