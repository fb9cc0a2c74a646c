Imports System.Windows.Forms
Imports Xunit

' Test helpers for the imager tests: a fresh DEVICE_DIR, the forms' controls by name, a message
' pump, and a modal dialog worked from a timer.
Public NotInheritable Class ImagerDevice

    ' Points DEVICE_DIR at a new folder whose barcodes.txt holds the given lines; returns it.
    Public Shared Function NewDir(ParamArray barcodes As String()) As String
        Dim dir = Device.NewDir()
        Device.Write(dir, "barcodes.txt", barcodes)
        Return dir
    End Function

    Public Shared Function Find(Of T As Control)(form As Form, name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    ' Pumps this thread's messages until done() holds or the time is up; returns done().
    Public Shared Function Pump(done As Func(Of Boolean), Optional milliseconds As Integer = 3000) As Boolean
        Dim deadline = DateTime.Now.AddMilliseconds(milliseconds)
        While Not done() AndAlso DateTime.Now < deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return done()
    End Function

    ' Clicks the owner's button, works the modal dialog of type T it opens, then closes it.
    Public Shared Sub OnDialog(Of T As Form)(owner As Form, button As String, work As Action(Of T))
        Dim failure As Exception = Nothing
        Dim seen = False
        Using timer As New System.Windows.Forms.Timer With {.Interval = 20}
            AddHandler timer.Tick,
                Sub(s, e)
                    Dim dialog = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                    If dialog Is Nothing Then Return
                    timer.Stop()
                    seen = True
                    Try
                        work(dialog)
                    Catch x As Exception
                        failure = x
                    End Try
                    If dialog.DialogResult = DialogResult.None Then dialog.Close()
                End Sub
            timer.Start()
            Find(Of Button)(owner, button).PerformClick()
        End Using
        Assert.True(seen, GetType(T).Name & " did not open")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

End Class
