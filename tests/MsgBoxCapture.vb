Imports System.IO
Imports System.Reflection

' Message boxes and the current folder are shared by the whole process, so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs an action and closes each message box that it opens, so that MsgBox does not wait for a
''' user. A timer started first ticks inside the box's own message loop and records its text.
''' </summary>
Module MsgBoxCapture

    Function Capture(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    Dim text = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If text IsNot Nothing Then
                        texts.Add(CStr(text.GetValue(box)))
                        box.Close()
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return texts
    End Function

End Module

''' <summary>
''' Gives each test a new empty folder and deletes it afterwards.
''' </summary>
Public MustInherit Class TempFolderTest
    Implements IDisposable

    Protected ReadOnly folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(folder, True)
    End Sub

End Class
