Imports System.IO
Imports System.Reflection
Imports System.Text
Imports Belmevel.Lib.Exl

''' <summary>
''' Tests write XML data files through the public open, put and close calls and check them with
''' XDocument, then reach the private XmlAttrRead by reflection. Each test works under folder from
''' TempFolderTest, and the failure tests compare the messages returned by Capture.
''' </summary>
Public Class ExcelOutputTests
    Inherits TempFolderTest

    ''' <summary>
    ''' An attribute file as ExcelTest writes it with cell addresses, shortened.
    ''' </summary>
    Private Function WriteAttr() As String
        Dim fileName = Path.Combine(folder, "attr.xml")
        Dim excel As New ExcelOutput()
        excel.OpenXmlData(0, 0, fileName)
        ' DATA1 is not 0, so PrintExcel would choose the delimited text reader for this attribute
        ' file.
        excel.PutXmlData(9, "DATA1^CNT15^ROW2")
        ' Two header elements are read one after the other, so their addresses join into one list
        ' of three.
        excel.PutXmlData(0, "BP4^BQ7")
        excel.PutXmlData(0, "C11")
        excel.PutXmlData(1, "C14^G14^N14")
        excel.PutXmlData(2, "H45")
        excel.CloseXmlData()
        Return fileName
    End Function

    <Fact>
    Public Sub XmlDataWritesTrimmedElementsInOrderInTheChosenEncoding()
        Dim excel As New ExcelOutput()
        Dim fileName = Path.Combine(folder, "utf8.xml")
        excel.OpenXmlData(0, 0, fileName)
        ' PutXmlData trims the padding, and the Nothing value below writes no element, so exactly
        ' four elements remain.
        excel.PutXmlData(9, " DATA0^CNT15^ROW2 ")
        excel.PutXmlData(0, "h1^h2")
        excel.PutXmlData(1, Nothing)
        excel.PutXmlData(1, vbTab & "d1^d2")
        excel.PutXmlData(2, "f1 ")
        excel.CloseXmlData()
        Dim root = XDocument.Load(fileName).Root
        Assert.Equal("data", root.Name.LocalName)
        Assert.Equal({"attr:DATA0^CNT15^ROW2", "header:h1^h2", "detail:d1^d2", "footer:f1"},
                     root.Elements().Select(Function(e) e.Name.LocalName & ":" & e.Value))

        fileName = Path.Combine(folder, "sjis.xml")
        ' Encoding 1 maps to code page 932, which the XML declaration names shift_jis.
        excel.OpenXmlData(1, 1, fileName)
        excel.PutXmlData(1, "テスト商品")
        excel.CloseXmlData()
        Dim text = File.ReadAllText(fileName, Encoding.GetEncoding(932))
        Assert.Contains("encoding=""shift_jis""", text.ToLower())
        Assert.Contains("<detail>テスト商品</detail>", text)
        Assert.Equal("テスト商品", XDocument.Load(fileName).Root.Element("detail").Value)
    End Sub

    <Fact>
    Public Sub OpenXmlDataInAMissingFolderShowsItsMessage()
        ' XmlWriter.Create throws for the missing folder, and OpenXmlData catches it and shows
        ' only its message.
        Dim texts = Capture(Sub() Call New ExcelOutput().OpenXmlData(0, 0, Path.Combine(folder, "none", "attr.xml")))
        Assert.Equal({"OpenXmlDataでエラーが発生しました。"}, texts)
    End Sub

    <Fact>
    Public Sub PrintExcelIsRefusedByTheLicenceCheckBeforeTheTemplateIsCopied()
        Dim template = Path.Combine(folder, "請求書.xls")
        Dim tmp = Path.Combine(folder, "tmp請求書.xls")
        Dim data = Path.Combine(folder, "data.txt")
        File.WriteAllText(template, "template")
        File.WriteAllText(data, "h^a^b^c" & vbCrLf & "d^1^2^3" & vbCrLf & "f^x" & vbCrLf)
        Dim attr = WriteAttr()
        ' KeyChk throws before File.Copy runs, so the template is never copied to tmp.
        Dim texts = Capture(Sub() Call New ExcelOutput().PrintExcel(template, tmp, attr, data, 0, "^", 2))
        Assert.Equal({"PrintExcelでエラーが発生しました。"}, texts)
        Assert.False(File.Exists(tmp))
    End Sub

    <Fact>
    Public Sub XmlAttrReadGivesTheCellListsAndParameters()
        Dim read = GetType(ExcelOutput).GetMethod("XmlAttrRead", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' Invoke copies the ByRef results back into args, which is why the test reads the array
        ' afterwards.
        Dim args As Object() = {WriteAttr(), "^", 0, 0, 0, New String(0) {}, New String(0) {}, New String(0) {}, 0, 0, 0}
        read.Invoke(New ExcelOutput(), args)
        ' These are element counts. PrintExcel later lowers each nonzero count to the last index.
        Assert.Equal(New Object() {3, 3, 1}, {args(2), args(3), args(4)})
        Assert.Equal({"BP4", "BQ7", "C11"}, args(5))
        Assert.Equal({"C14", "G14", "N14"}, args(6))
        Assert.Equal({"H45"}, args(7))
        Assert.Equal(New Object() {1, 15, 2}, {args(8), args(9), args(10)})
    End Sub

End Class
