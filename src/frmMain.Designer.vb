<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.txtFilePDF = New System.Windows.Forms.TextBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.objStatus = New System.Windows.Forms.StatusStrip()
        Me.objProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdFolderConvert = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdOpenFolder = New System.Windows.Forms.Button()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.objStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtFilePDF
        '
        Me.txtFilePDF.BackColor = System.Drawing.Color.Navy
        Me.txtFilePDF.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtFilePDF.ForeColor = System.Drawing.Color.White
        Me.txtFilePDF.Location = New System.Drawing.Point(12, 55)
        Me.txtFilePDF.Multiline = True
        Me.txtFilePDF.Name = "txtFilePDF"
        Me.txtFilePDF.ReadOnly = True
        Me.txtFilePDF.Size = New System.Drawing.Size(360, 58)
        Me.txtFilePDF.TabIndex = 6
        Me.objToolTip.SetToolTip(Me.txtFilePDF, "Drag & Drop PDF file")
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMessage.Location = New System.Drawing.Point(27, 75)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(281, 23)
        Me.lblMessage.TabIndex = 8
        Me.lblMessage.Text = "-"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'objStatus
        '
        Me.objStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objProgressBar})
        Me.objStatus.Location = New System.Drawing.Point(0, 116)
        Me.objStatus.Name = "objStatus"
        Me.objStatus.Size = New System.Drawing.Size(385, 22)
        Me.objStatus.TabIndex = 10
        Me.objStatus.Text = "StatusStrip1"
        '
        'objProgressBar
        '
        Me.objProgressBar.Name = "objProgressBar"
        Me.objProgressBar.Size = New System.Drawing.Size(100, 16)
        '
        'cmdStop
        '
        Me.cmdStop.BackColor = System.Drawing.Color.Red
        Me.cmdStop.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdStop.ForeColor = System.Drawing.Color.White
        Me.cmdStop.Location = New System.Drawing.Point(227, 7)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(58, 42)
        Me.cmdStop.TabIndex = 14
        Me.cmdStop.TabStop = False
        Me.cmdStop.Text = "Stop"
        Me.objToolTip.SetToolTip(Me.cmdStop, "STOP")
        Me.cmdStop.UseVisualStyleBackColor = False
        '
        'cmdFolderConvert
        '
        Me.cmdFolderConvert.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdFolderConvert.Image = My.Resources.Resources.compstui_22
        Me.cmdFolderConvert.Location = New System.Drawing.Point(142, 7)
        Me.cmdFolderConvert.Name = "cmdFolderConvert"
        Me.cmdFolderConvert.Size = New System.Drawing.Size(59, 42)
        Me.cmdFolderConvert.TabIndex = 13
        Me.cmdFolderConvert.TabStop = False
        Me.objToolTip.SetToolTip(Me.cmdFolderConvert, "Open Convert Folder")
        Me.cmdFolderConvert.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cmdClose.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdClose.Image = My.Resources.Resources._End
        Me.cmdClose.Location = New System.Drawing.Point(313, 7)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(59, 42)
        Me.cmdClose.TabIndex = 12
        Me.cmdClose.TabStop = False
        Me.objToolTip.SetToolTip(Me.cmdClose, "App Close")
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdOpenFolder
        '
        Me.cmdOpenFolder.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdOpenFolder.Image = My.Resources.Resources.ieframe_21
        Me.cmdOpenFolder.Location = New System.Drawing.Point(77, 7)
        Me.cmdOpenFolder.Name = "cmdOpenFolder"
        Me.cmdOpenFolder.Size = New System.Drawing.Size(59, 42)
        Me.cmdOpenFolder.TabIndex = 11
        Me.cmdOpenFolder.TabStop = False
        Me.objToolTip.SetToolTip(Me.cmdOpenFolder, " Open PDF Folder")
        Me.cmdOpenFolder.UseVisualStyleBackColor = True
        '
        'cmdStart
        '
        Me.cmdStart.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdStart.Image = My.Resources.Resources.iexplore_25
        Me.cmdStart.Location = New System.Drawing.Point(12, 7)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(59, 42)
        Me.cmdStart.TabIndex = 3
        Me.cmdStart.TabStop = False
        Me.objToolTip.SetToolTip(Me.cmdStart, "Start Convert PDF To Text")
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(385, 138)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.cmdFolderConvert)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdOpenFolder)
        Me.Controls.Add(Me.objStatus)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.txtFilePDF)
        Me.Controls.Add(Me.cmdStart)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.Text = "PDFtoTextOnOCR"
        Me.objStatus.ResumeLayout(False)
        Me.objStatus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdStart As Button
    Friend WithEvents txtFilePDF As TextBox
    Friend WithEvents lblMessage As Label
    Friend WithEvents objStatus As StatusStrip
    Friend WithEvents objProgressBar As ToolStripProgressBar
    Friend WithEvents cmdOpenFolder As Button
    Friend WithEvents cmdClose As Button
    Friend WithEvents cmdFolderConvert As Button
    Friend WithEvents cmdStop As Button
    Friend WithEvents objToolTip As ToolTip
End Class
