<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImageScrollBar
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
        Me.ImageButtonCursor = New ImageButton
        Me.SuspendLayout()
        '
        'ImageButtonCursor
        '
        Me.ImageButtonCursor.BackColor = System.Drawing.Color.Transparent
        Me.ImageButtonCursor.imageName = "SCROLLER"
        Me.ImageButtonCursor.Location = New System.Drawing.Point(3, 3)
        Me.ImageButtonCursor.Name = "ImageButtonCursor"
        Me.ImageButtonCursor.Size = New System.Drawing.Size(25, 41)
        Me.ImageButtonCursor.TabIndex = 0
        '
        'ImageScrollBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ImageButtonCursor)
        Me.DoubleBuffered = True
        Me.Name = "ImageScrollBar"
        Me.Size = New System.Drawing.Size(31, 151)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageButtonCursor As ImageButton

End Class
