<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextWriter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TextWriter))
        Me.TxtPerigrafi = New System.Windows.Forms.TextBox()
        Me.BtnExit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TxtPerigrafi
        '
        Me.TxtPerigrafi.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.TxtPerigrafi.Location = New System.Drawing.Point(1, 1)
        Me.TxtPerigrafi.Multiline = True
        Me.TxtPerigrafi.Name = "TxtPerigrafi"
        Me.TxtPerigrafi.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtPerigrafi.Size = New System.Drawing.Size(505, 491)
        Me.TxtPerigrafi.TabIndex = 44
        '
        'BtnExit
        '
        Me.BtnExit.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.BtnExit.ForeColor = System.Drawing.Color.Black
        Me.BtnExit.Location = New System.Drawing.Point(341, 521)
        Me.BtnExit.Name = "BtnExit"
        Me.BtnExit.Size = New System.Drawing.Size(154, 31)
        Me.BtnExit.TabIndex = 45
        Me.BtnExit.Text = "Return"
        Me.BtnExit.UseVisualStyleBackColor = True
        '
        'TextWriter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(507, 564)
        Me.Controls.Add(Me.BtnExit)
        Me.Controls.Add(Me.TxtPerigrafi)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "TextWriter"
        Me.Text = "TextWriter"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxtPerigrafi As System.Windows.Forms.TextBox
    Friend WithEvents BtnExit As System.Windows.Forms.Button
End Class
