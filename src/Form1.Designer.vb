<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.DTGV1 = New System.Windows.Forms.DataGridView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.DUONGDAN = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.ODAL = New System.Windows.Forms.OpenFileDialog()
        Me.DUONGHINH = New System.Windows.Forms.TextBox()
        CType(Me.DTGV1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DTGV1
        '
        Me.DTGV1.AllowUserToAddRows = False
        Me.DTGV1.AllowUserToResizeRows = False
        Me.DTGV1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DTGV1.Location = New System.Drawing.Point(4, 6)
        Me.DTGV1.Name = "DTGV1"
        Me.DTGV1.Size = New System.Drawing.Size(1110, 424)
        Me.DTGV1.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(366, 445)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(70, 30)
        Me.Button1.TabIndex = 1
        Me.Button1.TabStop = False
        Me.Button1.Text = "Hiển thị"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'DUONGDAN
        '
        Me.DUONGDAN.Location = New System.Drawing.Point(4, 448)
        Me.DUONGDAN.Name = "DUONGDAN"
        Me.DUONGDAN.Size = New System.Drawing.Size(280, 20)
        Me.DUONGDAN.TabIndex = 2
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(290, 445)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(70, 30)
        Me.Button2.TabIndex = 3
        Me.Button2.TabStop = False
        Me.Button2.Text = "File excel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(442, 445)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(70, 30)
        Me.Button3.TabIndex = 4
        Me.Button3.TabStop = False
        Me.Button3.Text = "Lấy hình"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'ODAL
        '
        Me.ODAL.FileName = "OpenFileDialog1"
        '
        'DUONGHINH
        '
        Me.DUONGHINH.Location = New System.Drawing.Point(583, 451)
        Me.DUONGHINH.Name = "DUONGHINH"
        Me.DUONGHINH.Size = New System.Drawing.Size(100, 20)
        Me.DUONGHINH.TabIndex = 5
        Me.DUONGHINH.TabStop = False
        Me.DUONGHINH.Visible = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1118, 483)
        Me.Controls.Add(Me.DUONGHINH)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.DUONGDAN)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.DTGV1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Image"
        CType(Me.DTGV1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DTGV1 As System.Windows.Forms.DataGridView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents DUONGDAN As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ODAL As System.Windows.Forms.OpenFileDialog
    Friend WithEvents DUONGHINH As System.Windows.Forms.TextBox

End Class
