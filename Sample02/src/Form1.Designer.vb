Partial Class Form1
    Inherits System.Windows.Forms.Form
Private components As System.ComponentModel.IContainer

Protected Overrides Sub Dispose(ByVal disposing As Boolean)
	If disposing Then
		If Not components Is Nothing Then
			components.Dispose()
		End If
	End If
	MyBase.Dispose(disposing)
End Sub

<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
       Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
       Me.Label1 = New System.Windows.Forms.Label()
       Me.btnRead2 = New System.Windows.Forms.Button()
       Me.btnRead3 = New System.Windows.Forms.Button()
       Me.txtRead1 = New System.Windows.Forms.TextBox()
       Me.txtRead2 = New System.Windows.Forms.TextBox()
       Me.txtRead3 = New System.Windows.Forms.TextBox()
       Me.Label2 = New System.Windows.Forms.Label()
       Me.Label3 = New System.Windows.Forms.Label()
       Me.Label4 = New System.Windows.Forms.Label()
       Me.txtError = New System.Windows.Forms.TextBox()
       Me.AxEng1 = New AxFAENGINELib6.AxEng()
       CType(Me.AxEng1, System.ComponentModel.ISupportInitialize).BeginInit()
       Me.SuspendLayout()
       '
       'Label1
       '
       Me.Label1.Location = New System.Drawing.Point(24, 72)
       Me.Label1.Name = "Label1"
       Me.Label1.Size = New System.Drawing.Size(104, 19)
       Me.Label1.TabIndex = 1
       Me.Label1.Text = "monitoring"
       Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
       '
       'btnRead2
       '
       Me.btnRead2.Location = New System.Drawing.Point(26, 104)
       Me.btnRead2.Name = "btnRead2"
       Me.btnRead2.Size = New System.Drawing.Size(104, 19)
       Me.btnRead2.TabIndex = 2
       Me.btnRead2.Text = "GetVal"
       '
       'btnRead3
       '
       Me.btnRead3.Location = New System.Drawing.Point(26, 136)
       Me.btnRead3.Name = "btnRead3"
       Me.btnRead3.Size = New System.Drawing.Size(102, 19)
       Me.btnRead3.TabIndex = 3
       Me.btnRead3.Text = "ReadVal"
       '
       'txtRead1
       '
       Me.txtRead1.Location = New System.Drawing.Point(136, 72)
       Me.txtRead1.Name = "txtRead1"
       Me.txtRead1.Size = New System.Drawing.Size(80, 19)
       Me.txtRead1.TabIndex = 4
       Me.txtRead1.Text = "txtRead1"
       '
       'txtRead2
       '
       Me.txtRead2.Location = New System.Drawing.Point(136, 104)
       Me.txtRead2.Name = "txtRead2"
       Me.txtRead2.Size = New System.Drawing.Size(80, 19)
       Me.txtRead2.TabIndex = 5
       Me.txtRead2.Text = "txtRead2"
       '
       'txtRead3
       '
       Me.txtRead3.Location = New System.Drawing.Point(136, 136)
       Me.txtRead3.Name = "txtRead3"
       Me.txtRead3.Size = New System.Drawing.Size(80, 19)
       Me.txtRead3.TabIndex = 6
       Me.txtRead3.Text = "txtRead3"
       '
       'Label2
       '
       Me.Label2.Location = New System.Drawing.Point(222, 72)
       Me.Label2.Name = "Label2"
       Me.Label2.Size = New System.Drawing.Size(80, 19)
       Me.Label2.TabIndex = 7
       Me.Label2.Text = "U01.F01.T01"
       Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
       '
       'Label3
       '
       Me.Label3.Location = New System.Drawing.Point(222, 104)
       Me.Label3.Name = "Label3"
       Me.Label3.Size = New System.Drawing.Size(80, 19)
       Me.Label3.TabIndex = 8
       Me.Label3.Text = "U01.F01.T02"
       Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
       '
       'Label4
       '
       Me.Label4.Location = New System.Drawing.Point(222, 136)
       Me.Label4.Name = "Label4"
       Me.Label4.Size = New System.Drawing.Size(80, 19)
       Me.Label4.TabIndex = 9
       Me.Label4.Text = "U01.F02.T01"
       Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
       '
       'txtError
       '
       Me.txtError.Location = New System.Drawing.Point(24, 168)
       Me.txtError.Name = "txtError"
       Me.txtError.Size = New System.Drawing.Size(280, 19)
       Me.txtError.TabIndex = 10
       Me.txtError.Text = "txtError"
       '
       'AxEng1
       '
       Me.AxEng1.Enabled = True
       Me.AxEng1.Location = New System.Drawing.Point(26, 12)
       Me.AxEng1.Name = "AxEng1"
       Me.AxEng1.OcxState = CType(resources.GetObject("AxEng1.OcxState"), System.Windows.Forms.AxHost.State)
       Me.AxEng1.Size = New System.Drawing.Size(36, 36)
       Me.AxEng1.TabIndex = 11
       '
       'Form1
       '
       Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
       Me.ClientSize = New System.Drawing.Size(324, 203)
       Me.Controls.Add(Me.AxEng1)
       Me.Controls.Add(Me.txtError)
       Me.Controls.Add(Me.Label4)
       Me.Controls.Add(Me.Label3)
       Me.Controls.Add(Me.Label2)
       Me.Controls.Add(Me.txtRead3)
       Me.Controls.Add(Me.txtRead2)
       Me.Controls.Add(Me.txtRead1)
       Me.Controls.Add(Me.btnRead3)
       Me.Controls.Add(Me.btnRead2)
       Me.Controls.Add(Me.Label1)
       Me.Name = "Form1"
       Me.Text = "Form1"
       CType(Me.AxEng1, System.ComponentModel.ISupportInitialize).EndInit()
       Me.ResumeLayout(False)
       Me.PerformLayout()

   End Sub

   Friend WithEvents Label1 As System.Windows.Forms.Label
   Friend WithEvents btnRead2 As System.Windows.Forms.Button
   Friend WithEvents btnRead3 As System.Windows.Forms.Button
   Friend WithEvents txtRead1 As System.Windows.Forms.TextBox
   Friend WithEvents txtRead2 As System.Windows.Forms.TextBox
   Friend WithEvents txtRead3 As System.Windows.Forms.TextBox
   Friend WithEvents Label2 As System.Windows.Forms.Label
   Friend WithEvents Label3 As System.Windows.Forms.Label
   Friend WithEvents Label4 As System.Windows.Forms.Label
   Friend WithEvents AxEng1 As AxFAENGINELib6.AxEng
   Friend WithEvents txtError As System.Windows.Forms.TextBox

End Class
