Imports System.IO

''' <summary>
''' Drives the ExcelTest form through its controls and checks what it shows and writes. The output
''' test makes the temporary folder the current directory so that the relative attr.xml and data.xml
''' are read from it, and restores the old directory afterwards. Button clicks run inside Capture,
''' which closes each message box and returns its text.
''' </summary>
Public Class ExcelTestFormTests
    Inherits TempFolderTest

    ' Two sheets of 15 detail rows: a header pair, the details and a footer on each.
    ReadOnly sheets As String = "hh" & New String("d"c, 15) & "f" & "hh" & New String("d"c, 5) & "f"

    <Fact>
    Public Sub StartSelectsTheBlankFirstPrinter()
        Using form As New ExcelTest.ExcelTest()
            form.Show()
            ' Find also searches nested containers, and indexing 0 fails the test if no control
            ' has that name.
            Dim printers = CType(form.Controls.Find("ComboBox1", True)(0), ComboBox)
            Assert.Equal(0, printers.SelectedIndex)
            Assert.Equal("", printers.SelectedItem)
        End Using
    End Sub

    <Fact>
    Public Sub TestOutputWritesTheAttrAndDataFilesThenMeetsTheLicenceCheck()
        Dim before = Directory.GetCurrentDirectory()
        Directory.SetCurrentDirectory(folder)
        Try
            Using form As New ExcelTest.ExcelTest()
                form.Show()
                Dim find = Function(name As String) form.Controls.Find(name, True)(0)
                ' Each click returns the message texts that appeared during that click, so the
                ' asserts compare whole lists.
                Dim click = Function() Capture(Sub() CType(find("Button1"), Button).PerformClick())

                ' 名前出力 and Xml入力 are checked when the window opens.
                Assert.Equal({"PrintExcelでエラーが発生しました。"}, click())
                Dim attr = XDocument.Load("attr.xml").Root.Elements().ToList()
                Assert.Equal("attr header header detail footer", String.Join(" ", attr.Select(Function(e) e.Name.LocalName)))
                Assert.Equal("DATA0^CNT15^ROW2", attr(0).Value)
                Assert.StartsWith("JISYA_NAME^", attr(1).Value)
                Dim data = XDocument.Load("data.xml").Root.Elements().ToList()
                ' Taking the first letter of each element name gives one character per element,
                ' which is matched against the h/d/f pattern in sheets.
                Assert.Equal(sheets, String.Concat(data.Select(Function(e) e.Name.LocalName(0))))
                Assert.Equal("05/15^00000001^テスト商品1^テスト規格1^10^個^1,000^10,000^", data(2).Value)

                CType(find("RadioButton2"), RadioButton).Checked = True
                CType(find("RadioButton4"), RadioButton).Checked = True
                Assert.Equal({"PrintExcelでエラーが発生しました。"}, click())
                attr = XDocument.Load("attr.xml").Root.Elements().ToList()
                Assert.Equal("DATA1^CNT15^ROW2", attr(0).Value)
                Assert.StartsWith("BP4^", attr(1).Value)
                ' With the other radio buttons checked, data.xml is read as plain lines, and each
                ' line starts with its h, d or f tag.
                Dim lines = File.ReadAllLines("data.xml")
                Assert.Equal(sheets, String.Concat(lines.Select(Function(l) l(0))))
                Assert.Equal("d^05/15^00000001^テスト商品1^テスト規格1^10^個^1,000^10,000^", lines(2))
            End Using
        Finally
            ' Restored in Finally so that Dispose does not try to delete the process's current
            ' directory.
            Directory.SetCurrentDirectory(before)
        End Try
    End Sub

End Class
