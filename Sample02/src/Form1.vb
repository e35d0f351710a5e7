''' <summary>
''' Shows tag values from the AxEng1 control: one pushed through its ValueChanged event, two read on
''' button clicks.
''' </summary>
Public Class Form1

Public Sub New()
	MyBase.New()

	'
	' Required for Windows Form Designer support
	'
	InitializeComponent()

End Sub

<STAThread()> Public Shared Sub Main()
	Application.Run(My.Forms.Form1)
End Sub

   Private Sub AxEng1_ValueChanged(ByVal sender As Object, ByVal e As AxFAENGINELib6._DFAEngineEvents_ValueChangedEvent) Handles AxEng1.ValueChanged
       Dim strTag as String = e.tagPath

       ' The event arrives for every changed tag; only U01.F01.T01 updates txtRead1, and all
       ' others are ignored.
       if strTag = "U01.F01.T01" Then
           txtRead1.Text = e.value
       End If

   End Sub

   Private Sub btnRead2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead2.Click
       txtRead2.Text = AxEng1.GetVal("U01.F01.T02")
   End Sub

   Private Sub btnRead3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRead3.Click
       Dim vRet As Object = Nothing

       ' ReadVal reports success as a Boolean and fills vRet by reference; on failure the
       ' control's error code and message are shown.
       if AxEng1.ReadVal("U01.F02.T01", vRet) Then
           txtRead3.Text = vRet
       Else
           txtError.Text = AxEng1.ErrCode & ":" & AxEng1.ErrMessage
       End If

   End Sub

End Class
