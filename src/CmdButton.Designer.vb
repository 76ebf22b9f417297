<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CmdButton
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' Dispose the label
            lblText.Dispose()

            ' Dispose the focus textbox
            txtFocus.Dispose()

            ' Dispose the tooltip control for early dereference
            If mToolTipControl IsNot Nothing Then
                mToolTipControl.RemoveAll()
                mToolTipControl.Dispose()
                mToolTipControl = Nothing
            End If

            ' Remove image reference on the picCanvas PictureBox control
            picCanvas.Image = Nothing

            ' Dipose the PictureBox control
            picCanvas.Dispose()

            ' Remove image reference on the picIcon PictureBox control
            picIcon.Image = Nothing

            ' Dispose the PictureBox control
            picIcon.Dispose()

            ' Dereference the variables
            mImageList = Nothing
            mIconList = Nothing

            ' Dispose the component list
            If Not components Is Nothing Then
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CmdButton))
        Me.picCanvas = New System.Windows.Forms.PictureBox()
        Me.lblText = New System.Windows.Forms.Label()
        Me.txtFocus = New System.Windows.Forms.TextBox()
        Me.picIcon = New System.Windows.Forms.PictureBox()
        CType(Me.picCanvas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picCanvas
        '
        Me.picCanvas.BackColor = System.Drawing.Color.WhiteSmoke
        Me.picCanvas.Image = CType(resources.GetObject("picCanvas.Image"), System.Drawing.Image)
        Me.picCanvas.Location = New System.Drawing.Point(0, 0)
        Me.picCanvas.Name = "picCanvas"
        Me.picCanvas.Size = New System.Drawing.Size(83, 21)
        Me.picCanvas.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picCanvas.TabIndex = 0
        Me.picCanvas.TabStop = False
        '
        'lblText
        '
        Me.lblText.AutoSize = True
        Me.lblText.BackColor = System.Drawing.Color.Transparent
        Me.lblText.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblText.ForeColor = System.Drawing.Color.Black
        Me.lblText.Location = New System.Drawing.Point(152, 80)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(59, 13)
        Me.lblText.TabIndex = 1
        Me.lblText.Text = "Button Text"
        Me.lblText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtFocus
        '
        Me.txtFocus.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFocus.Location = New System.Drawing.Point(320, 224)
        Me.txtFocus.Name = "txtFocus"
        Me.txtFocus.Size = New System.Drawing.Size(24, 13)
        Me.txtFocus.TabIndex = 0
        Me.txtFocus.Text = "dyr"
        '
        'picIcon
        '
        Me.picIcon.BackColor = System.Drawing.Color.Transparent
        Me.picIcon.Location = New System.Drawing.Point(200, 208)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(48, 40)
        Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picIcon.TabIndex = 2
        Me.picIcon.TabStop = False
        '
        'CmdButton
        '
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.picIcon)
        Me.Controls.Add(Me.txtFocus)
        Me.Controls.Add(Me.lblText)
        Me.Controls.Add(Me.picCanvas)
        Me.Name = "CmdButton"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Size = New System.Drawing.Size(672, 416)
        CType(Me.picCanvas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picCanvas As System.Windows.Forms.PictureBox
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents txtFocus As System.Windows.Forms.TextBox
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
End Class
