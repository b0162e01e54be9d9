Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared steps of the tests: ERB files written the way users keep them (Shift_JIS, CRLF), the
''' program's default form instances, its private handlers and the dialogs it has open.
''' </summary>
Friend Module TestHelpers
    Friend Function Analyze(ByVal source As String) As ERBFile
        Return New ERBFile(source.Split("~"c), True, True, True)
    End Function

    Friend Function WriteErb(ByVal folder As String, ByVal name As String, ByVal ParamArray lines() As String) As String
        Dim path As String = IO.Path.Combine(folder, name)
        IO.File.WriteAllText(path, String.Join(vbCrLf, lines) & vbCrLf, Text.Encoding.GetEncoding("shift_jis"))
        Return path
    End Function

    Friend ReadOnly Property Forms() As Global.ERBChecker.My.MyProject.MyForms
        Get
            Return Global.ERBChecker.My.MyProject.Forms
        End Get
    End Property

    Friend Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    Friend Sub Click(ByVal target As Object, ByVal handler As String)
        CallPrivate(target, handler, Nothing, EventArgs.Empty)
    End Sub

    Friend Function DialogTexts() As List(Of String)
        Return Application.OpenForms.OfType(Of MessageDialog)().Select(Function(d) d.MessageLabel.Text).ToList()
    End Function
End Module
