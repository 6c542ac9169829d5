<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class KostenstelleMgmt

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        SuspendLayout()
        AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        BackColor = System.Drawing.SystemColors.Control
        Margin = New System.Windows.Forms.Padding(0)
        Name = "KostenstelleMgmt"
        Size = New System.Drawing.Size(0, 0)
        ResumeLayout(False)

    End Sub

    Friend WithEvents colDelete As System.Windows.Forms.DataGridViewImageColumn

End Class
