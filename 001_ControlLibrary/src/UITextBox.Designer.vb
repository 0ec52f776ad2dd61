Partial Public Class UITextBox
    Inherits System.Windows.Forms.UserControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows.Forms Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows.Forms Form Designer
    'It can be modified using the Windows.Forms Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtMain = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'txtMain
        '
        Me.txtMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.txtMain.Location = New System.Drawing.Point(0, 0)
        Me.txtMain.Name = "txtMain"
        Me.txtMain.Size = New System.Drawing.Size(218, 20)
        Me.txtMain.TabIndex = 0
        '
        'UITextBox
        '
        Me.Controls.Add(Me.txtMain)
        Me.Name = "UITextBox"
        Me.Size = New System.Drawing.Size(218, 21)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Protected WithEvents txtMain As System.Windows.Forms.TextBox

End Class
