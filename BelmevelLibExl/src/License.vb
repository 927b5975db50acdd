''' <summary>
''' The licence check that PrintExcel runs before it reads any file. No licence key ships with
''' this source, so KeyChk always refuses by throwing, and PrintExcel shows its own error message.
''' </summary>
Public Class License

#Region "KeyChk"
    Public Sub KeyChk()
        Throw New ApplicationException("ライセンスキーがありません。")
    End Sub
#End Region

End Class
