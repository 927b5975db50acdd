' Builds an attribute file and a data file for ExcelOutput from fixed sample values, then asks it
' to print them. Button1_Click first writes the attribute file through OpenXmlData, PutXmlData and
' CloseXmlData. It then writes 20 sample detail rows split into 15-row pages, either as XML
' through the same object or as a delimited text file whose lines start with h, d or f. Finally it
' passes both file names to PrintExcel. ExcelTest_Load fills the printer list used for that call.
Imports Belmevel.Lib.Exl

Public Class ExcelTest

    ''' <summary>
    ''' One instance serves both file writes and the print call; each OpenXmlData here is closed
    ''' with CloseXmlData before the next one opens.
    ''' </summary>
    Private excel As New ExcelOutput()

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim dataLine, itemLine As String
        Dim rowCount, rowsPerSheet, pageCount As Integer

        Dim path As String = Application.StartupPath
        'リストコーダーに設定されている区切り文字
        Dim delimiter As String = Me.TextBox1.Text

        '属性ファイルを開く 
        Me.excel.OpenXmlData(0, 0, Me.TextBox2.Text)
        '項目名行を設定(1行分づつ)
        If RadioButton1.Checked = True Then
            If RadioButton3.Checked = True Then
                ' DATA0 goes with the XML data branch below and DATA1 with the text branch, both
                ' chosen by RadioButton3; CNT15 agrees with rowsPerSheet.
                itemLine = "DATA0^CNT15^ROW2"
            Else
                itemLine = "DATA1^CNT15^ROW2"
            End If
            itemLine = itemLine.Replace("^", delimiter)
            ' Group 9 is used only for this first line; groups 0, 1 and 2 hold the same lines that
            ' the text output prefixes with h, d and f.
            Me.excel.PutXmlData(9, itemLine)
            ' These 14 names line up one for one with the 14 header values written for each page.
            itemLine = "JISYA_NAME^JISYA_YUBIN^JISYA_ADRS^JISYA_TEL^JISYA_FAX^JISYA_TANTO" & _
                "^TOKUI_YUBIN^TOKUI_ADRS1^TOKUI_ADRS2^TOKUI_NAME^TOKUI_CD^YY^MM^DD"
            itemLine = itemLine.Replace("^", delimiter)
            Me.excel.PutXmlData(0, itemLine)
            itemLine = "ZENSEIKYU^NYUKIN^KURIKOSI^URIAGE^NEBIKI^SYOHIZEI^KONSEIKYU"
            itemLine = itemLine.Replace("^", delimiter)
            Me.excel.PutXmlData(0, itemLine)
            itemLine = "DAY^NO^HINMEI^KIKAKU^SURYO^TANI^TANKA^KINGAKU^MEISYOUHIZEI"
            itemLine = itemLine.Replace("^", delimiter)
            Me.excel.PutXmlData(1, itemLine)
            itemLine = "FURIKOMI"
            Me.excel.PutXmlData(2, itemLine)
        Else
            If RadioButton3.Checked = True Then
                itemLine = "DATA0^CNT15^ROW2"
            Else
                itemLine = "DATA1^CNT15^ROW2"
            End If
            itemLine = itemLine.Replace("^", delimiter)
            Me.excel.PutXmlData(9, itemLine)
            ' Same layout as the named branch, but each field is an A1-style cell reference; the
            ' counts match those lists (14, 7, 9 and 1).
            itemLine = "BP4^BQ7^BU7^BW8^BW9^BX10^E3^C4^C5^C7^D8^AM5^AQ5^AU5"
            itemLine = itemLine.Replace("^", delimiter)
            Me.excel.PutXmlData(0, itemLine)
            itemLine = "C11^K11^S11^AA11^AI11^AQ11^AZ11"
            itemLine = itemLine.Replace("^", delimiter)
            Me.excel.PutXmlData(0, itemLine)
            itemLine = "C14^G14^N14^N15^BA14^BI14^BL14^BT14^CB14"
            itemLine = itemLine.Replace("^", delimiter)
            Me.excel.PutXmlData(1, itemLine)
            itemLine = "H45"
            Me.excel.PutXmlData(2, itemLine)
        End If
        '閉じる 
        Me.excel.CloseXmlData()

        '１シートに出力行数
        rowsPerSheet = 15
        ' Starting above rowsPerSheet forces a header on the first iteration without a separate
        ' first-page case.
        rowCount = 99
        pageCount = 0

        '明細行設定(1行分づつ)
        If RadioButton3.Checked = True Then
            Me.excel.OpenXmlData(0, 1, Me.TextBox3.Text)

            For i As Integer = 1 To 20
                ' With 20 rows at 15 per sheet, headers are written before rows 1 and 16; only
                ' page 1 gets real totals.
                If rowCount >= rowsPerSheet Then
                    pageCount = pageCount + 1
                    'ヘッダデータ

                    dataLine = "テスト自社名^999-9999^テスト自社住所^9999-99-9999^9999-99-8888^テスト担当者" & _
                        "^888-8888^テスト得意先住所１^テスト得意先住所２^テスト得意先^000001^09^05^31"
                    dataLine = dataLine.Replace("^", delimiter)
                    Me.excel.PutXmlData(0, dataLine)
                    If pageCount = 1 Then
                        dataLine = "105,000^100,000^5,000^200,000^5,000^10,000^210,000"
                    Else
                        ' Six delimiters give seven empty fields, so later pages still match the
                        ' seven total names.
                        dataLine = "^^^^^^"
                    End If
                    dataLine = dataLine.Replace("^", delimiter)
                    Me.excel.PutXmlData(0, dataLine)
                    rowCount = 0
                End If
                rowCount = rowCount + 1
                ' The trailing delimiter leaves a ninth, empty field, matching the nine detail
                ' names.
                dataLine = "05/15^00000001^テスト商品" & i.ToString() & "^テスト規格" & i.ToString() & "^10^個^" & _
                     "1,000^10,000^"
                dataLine = dataLine.Replace("^", delimiter)
                Me.excel.PutXmlData(1, dataLine)


                ' A full sheet gets its footer right after its fifteenth row, so row 15 closes
                ' page 1.
                If rowCount >= rowsPerSheet Then
                    dataLine = "テスト銀行テスト支店"
                    dataLine = dataLine.Replace("^", delimiter)
                    Me.excel.PutXmlData(2, dataLine)
                End If

            Next i

            ' Closes a short last page: rowCount ends at 5 here, so page 2's footer comes from
            ' this block; with an exact multiple of 15, the in-loop footer has already run and
            ' this is skipped.
            If rowCount < rowsPerSheet Then
                dataLine = "テスト銀行テスト支店"
                dataLine = dataLine.Replace("^", delimiter)
                Me.excel.PutXmlData(2, dataLine)
            End If

            Me.excel.CloseXmlData()
        Else
            ' False overwrites any existing file instead of appending to it.
            Dim tw As System.IO.TextWriter = New System.IO.StreamWriter(Me.TextBox3.Text, False)

            ' Same paging as the XML branch, but each line carries an h, d or f prefix and ends
            ' with CRLF; the prefix's own separator is also replaced by the delimiter.
            For i As Integer = 1 To 20
                If rowCount >= rowsPerSheet Then
                    pageCount = pageCount + 1
                    'ヘッダデータ

                    dataLine = "h^テスト自社名^999-9999^テスト自社住所^9999-99-9999^9999-99-8888^テスト担当者" & _
                        "^888-8888^テスト得意先住所１^テスト得意先住所２^テスト得意先^000001^09^05^31" & vbCrLf
                    dataLine = dataLine.Replace("^", delimiter)
                    tw.Write(dataLine)
                    If pageCount = 1 Then
                        dataLine = "h^105,000^100,000^5,000^200,000^5,000^10,000^210,000" & vbCrLf
                    Else
                        dataLine = "h^^^^^^^" & vbCrLf
                    End If
                    dataLine = dataLine.Replace("^", delimiter)
                    tw.Write(dataLine)
                    rowCount = 0
                End If
                rowCount = rowCount + 1
                dataLine = "d^05/15^00000001^テスト商品" & i.ToString() & "^テスト規格" & i.ToString() & "^10^個^" & _
                     "1,000^10,000^" & vbCrLf
                dataLine = dataLine.Replace("^", delimiter)
                tw.Write(dataLine)


                If rowCount >= rowsPerSheet Then
                    dataLine = "f^テスト銀行テスト支店" & vbCrLf
                    dataLine = dataLine.Replace("^", delimiter)
                    tw.Write(dataLine)
                End If

            Next i

            If rowCount < rowsPerSheet Then
                dataLine = "f^テスト銀行テスト支店" & vbCrLf
                dataLine = dataLine.Replace("^", delimiter)
                tw.Write(dataLine)
            End If

            ' Closing flushes the writer, so the file is complete before its name is handed to
            ' PrintExcel.
            tw.Close()
        End If
        ' A blank or non-numeric copy count prints one copy, PrintExcel's default.
        Dim copies As Integer = 1
        If IsNumeric(TextBox6.Text) Then
            copies = CInt(TextBox6.Text)
        End If
        ' The three radio buttons only choose the seventh argument, 0, 1 or 2; all other arguments
        ' are the same in each call.
        If RadioButton5.Checked Then
            ' The workbook names are joined to the startup folder, while the attribute and data
            ' names are passed as typed.
            Me.excel.PrintExcel(path & "\" & TextBox4.Text, path & "\" & TextBox5.Text, TextBox2.Text, TextBox3.Text, 0, delimiter, 0, copies, CStr(ComboBox1.SelectedItem))
        ElseIf RadioButton6.Checked Then
            Me.excel.PrintExcel(path & "\" & TextBox4.Text, path & "\" & TextBox5.Text, TextBox2.Text, TextBox3.Text, 0, delimiter, 1, copies, CStr(ComboBox1.SelectedItem))
        Else
            Me.excel.PrintExcel(path & "\" & TextBox4.Text, path & "\" & TextBox5.Text, TextBox2.Text, TextBox3.Text, 0, delimiter, 2, copies, CStr(ComboBox1.SelectedItem))
        End If


    End Sub

    Private Sub ExcelTest_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The blank entry goes in first, so index 0 exists even when no printers are installed,
        ' and it is the default selection.
        Me.ComboBox1.Items.Add(String.Empty)
        Dim strPrinterName As String
        For Each strPrinterName In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            '  プリンター名をコンボボックスの項目として追加
            Me.ComboBox1.Items.Add(strPrinterName)
        Next
        '  先頭の項目を選択
        Me.ComboBox1.SelectedIndex = 0

    End Sub
End Class
