<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents UITextBox1 As ControlLibrary.UITextBox
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents chkSelfValidate As System.Windows.Forms.CheckBox
    Friend WithEvents chkSelfPopulate As System.Windows.Forms.CheckBox
    Friend WithEvents chkSelfValidateOnChange As System.Windows.Forms.CheckBox
    Friend WithEvents chkValidateOnNoChange As System.Windows.Forms.CheckBox
    Friend WithEvents cmdGO As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPropName As System.Windows.Forms.TextBox
    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button
        Me.lblResult = New System.Windows.Forms.Label
        Me.chkSelfValidate = New System.Windows.Forms.CheckBox
        Me.chkSelfPopulate = New System.Windows.Forms.CheckBox
        Me.chkSelfValidateOnChange = New System.Windows.Forms.CheckBox
        Me.chkValidateOnNoChange = New System.Windows.Forms.CheckBox
        Me.cmdGO = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtPropName = New System.Windows.Forms.TextBox
        Me.txtInput = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.UITextBox1 = New ControlLibrary.UITextBox
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(504, 40)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "RW"
        '
        'lblResult
        '
        Me.lblResult.BackColor = System.Drawing.Color.Green
        Me.lblResult.ForeColor = System.Drawing.Color.White
        Me.lblResult.Location = New System.Drawing.Point(147, 178)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(425, 20)
        Me.lblResult.TabIndex = 1
        Me.lblResult.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkSelfValidate
        '
        Me.chkSelfValidate.AutoSize = True
        Me.chkSelfValidate.Location = New System.Drawing.Point(12, 55)
        Me.chkSelfValidate.Name = "chkSelfValidate"
        Me.chkSelfValidate.Size = New System.Drawing.Size(82, 17)
        Me.chkSelfValidate.TabIndex = 2
        Me.chkSelfValidate.Text = "SelfValidate"
        Me.chkSelfValidate.UseVisualStyleBackColor = True
        '
        'chkSelfPopulate
        '
        Me.chkSelfPopulate.AutoSize = True
        Me.chkSelfPopulate.Location = New System.Drawing.Point(12, 78)
        Me.chkSelfPopulate.Name = "chkSelfPopulate"
        Me.chkSelfPopulate.Size = New System.Drawing.Size(89, 17)
        Me.chkSelfPopulate.TabIndex = 3
        Me.chkSelfPopulate.Text = "Self Populate"
        Me.chkSelfPopulate.UseVisualStyleBackColor = True
        '
        'chkSelfValidateOnChange
        '
        Me.chkSelfValidateOnChange.AutoSize = True
        Me.chkSelfValidateOnChange.Location = New System.Drawing.Point(12, 101)
        Me.chkSelfValidateOnChange.Name = "chkSelfValidateOnChange"
        Me.chkSelfValidateOnChange.Size = New System.Drawing.Size(119, 17)
        Me.chkSelfValidateOnChange.TabIndex = 4
        Me.chkSelfValidateOnChange.Text = "Validate on Change"
        Me.chkSelfValidateOnChange.UseVisualStyleBackColor = True
        '
        'chkValidateOnNoChange
        '
        Me.chkValidateOnNoChange.AutoSize = True
        Me.chkValidateOnNoChange.Location = New System.Drawing.Point(12, 124)
        Me.chkValidateOnNoChange.Name = "chkValidateOnNoChange"
        Me.chkValidateOnNoChange.Size = New System.Drawing.Size(136, 17)
        Me.chkValidateOnNoChange.TabIndex = 6
        Me.chkValidateOnNoChange.Text = "Validate on No Change"
        Me.chkValidateOnNoChange.UseVisualStyleBackColor = True
        '
        'cmdGO
        '
        Me.cmdGO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGO.Location = New System.Drawing.Point(231, 29)
        Me.cmdGO.Name = "cmdGO"
        Me.cmdGO.Size = New System.Drawing.Size(341, 112)
        Me.cmdGO.TabIndex = 7
        Me.cmdGO.Text = "GO"
        Me.cmdGO.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 159)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "User input:"
        '
        'txtPropName
        '
        Me.txtPropName.Location = New System.Drawing.Point(84, 29)
        Me.txtPropName.Name = "txtPropName"
        Me.txtPropName.Size = New System.Drawing.Size(100, 20)
        Me.txtPropName.TabIndex = 9
        Me.txtPropName.Text = "Name"
        '
        'txtInput
        '
        Me.txtInput.Location = New System.Drawing.Point(310, 8)
        Me.txtInput.Name = "txtInput"
        Me.txtInput.Size = New System.Drawing.Size(262, 20)
        Me.txtInput.TabIndex = 9
        Me.txtInput.Text = "Test input/population "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(285, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Data to parse into business object (illustrates Self Populate)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 182)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Validation result:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "PropName:"
        '
        'UITextBox1
        '
        Me.UITextBox1.BackColor = System.Drawing.Color.Transparent
        Me.UITextBox1.BizO = Nothing
        Me.UITextBox1.Enabled = False
        Me.UITextBox1.Location = New System.Drawing.Point(147, 154)
        Me.UITextBox1.MultiLine = False
        Me.UITextBox1.Name = "UITextBox1"
        Me.UITextBox1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.UITextBox1.PropName = Nothing
        Me.UITextBox1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.UITextBox1.Size = New System.Drawing.Size(425, 21)
        Me.UITextBox1.TabIndex = 0
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(583, 206)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.txtPropName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdGO)
        Me.Controls.Add(Me.chkValidateOnNoChange)
        Me.Controls.Add(Me.chkSelfValidateOnChange)
        Me.Controls.Add(Me.chkSelfPopulate)
        Me.Controls.Add(Me.chkSelfValidate)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.UITextBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "Form1"
        Me.Text = "Self Validating TextBox control"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
