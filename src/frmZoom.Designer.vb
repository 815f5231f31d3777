<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZoom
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
        Me.tbToken = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnFetchSeqNum = New System.Windows.Forms.Button()
        Me.tbNextSeqNum = New System.Windows.Forms.TextBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tbLastSent = New System.Windows.Forms.TextBox()
        Me.rtbResponse = New System.Windows.Forms.RichTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnPasteFromClipboard = New System.Windows.Forms.Button()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbToken
        '
        Me.tbToken.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbToken.BackColor = System.Drawing.Color.LightGray
        Me.tbToken.Location = New System.Drawing.Point(12, 34)
        Me.tbToken.Multiline = True
        Me.tbToken.Name = "tbToken"
        Me.tbToken.Size = New System.Drawing.Size(630, 94)
        Me.tbToken.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "API Token:"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(471, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Next Seq. #:"
        '
        'btnFetchSeqNum
        '
        Me.btnFetchSeqNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFetchSeqNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFetchSeqNum.Location = New System.Drawing.Point(355, 8)
        Me.btnFetchSeqNum.Name = "btnFetchSeqNum"
        Me.btnFetchSeqNum.Size = New System.Drawing.Size(84, 22)
        Me.btnFetchSeqNum.TabIndex = 4
        Me.btnFetchSeqNum.Text = "Fetch Seq #"
        Me.btnFetchSeqNum.UseVisualStyleBackColor = True
        '
        'tbNextSeqNum
        '
        Me.tbNextSeqNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbNextSeqNum.BackColor = System.Drawing.Color.LightGray
        Me.tbNextSeqNum.Location = New System.Drawing.Point(556, 8)
        Me.tbNextSeqNum.Name = "tbNextSeqNum"
        Me.tbNextSeqNum.ReadOnly = True
        Me.tbNextSeqNum.Size = New System.Drawing.Size(81, 20)
        Me.tbNextSeqNum.TabIndex = 5
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 214)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(654, 22)
        Me.StatusStrip1.TabIndex = 6
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.LightGray
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(639, 17)
        Me.lblStatus.Spring = True
        Me.lblStatus.Text = "Status"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbLastSent
        '
        Me.tbLastSent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbLastSent.BackColor = System.Drawing.Color.Black
        Me.tbLastSent.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbLastSent.ForeColor = System.Drawing.Color.White
        Me.tbLastSent.Location = New System.Drawing.Point(12, 134)
        Me.tbLastSent.Multiline = True
        Me.tbLastSent.Name = "tbLastSent"
        Me.tbLastSent.Size = New System.Drawing.Size(451, 77)
        Me.tbLastSent.TabIndex = 7
        Me.tbLastSent.Text = "Last Caption Sent"
        '
        'rtbResponse
        '
        Me.rtbResponse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbResponse.BackColor = System.Drawing.Color.LightGray
        Me.rtbResponse.Location = New System.Drawing.Point(469, 150)
        Me.rtbResponse.Name = "rtbResponse"
        Me.rtbResponse.Size = New System.Drawing.Size(168, 54)
        Me.rtbResponse.TabIndex = 8
        Me.rtbResponse.Text = ""
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(466, 134)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Response:"
        '
        'btnPasteFromClipboard
        '
        Me.btnPasteFromClipboard.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPasteFromClipboard.Location = New System.Drawing.Point(103, 8)
        Me.btnPasteFromClipboard.Name = "btnPasteFromClipboard"
        Me.btnPasteFromClipboard.Size = New System.Drawing.Size(143, 22)
        Me.btnPasteFromClipboard.TabIndex = 10
        Me.btnPasteFromClipboard.Text = "Paste from Clipboard"
        Me.btnPasteFromClipboard.UseVisualStyleBackColor = True
        '
        'frmZoom
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClientSize = New System.Drawing.Size(654, 236)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnPasteFromClipboard)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.rtbResponse)
        Me.Controls.Add(Me.tbLastSent)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.tbNextSeqNum)
        Me.Controls.Add(Me.btnFetchSeqNum)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbToken)
        Me.KeyPreview = True
        Me.Name = "frmZoom"
        Me.Text = "Zoom Captioning"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbToken As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnFetchSeqNum As System.Windows.Forms.Button
    Friend WithEvents tbNextSeqNum As System.Windows.Forms.TextBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tbLastSent As System.Windows.Forms.TextBox
    Friend WithEvents rtbResponse As System.Windows.Forms.RichTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnPasteFromClipboard As System.Windows.Forms.Button
End Class
