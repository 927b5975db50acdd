' Fills an Excel workbook from a template and prints or previews it, and separately writes the XML
' data file that the fill step can read. OpenXmlData, PutXmlData and CloseXmlData must be called
' in that order. They share the xmlWriter field and produce a data root that holds header, detail,
' footer or attr elements of delimited text. PrintExcel copies the template, reads a layout file
' through XmlAttrRead into lists of cell addresses and the DATA, CNT and ROW settings, then passes
' the open Excel objects to XmlDataRead or TxtDataRead. Those two put each field into the next
' cell of its list and start a new sheet from the template whenever a page already holds CNT
' detail rows. They leave the blank template sheet at index page, so PrintExcel can delete it
' before printing, saving and quitting Excel.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml

''' <summary>
''' The three GUIDs passed to ComClass are the same values as the constants below, so the class, its
''' interface and its events keep fixed COM identities.
''' </summary>
<ComClass("53b8a761-84f1-4cc6-aa84-9c000e906929", "976a3cfb-3a04-491e-bec8-64002adb9e46", "8b93b669-5c2c-4a93-b1c6-fa392eacb3b7")> _
Public Class ExcelOutput

#Region "GUID"
    Public Const ClassId As String = "53b8a761-84f1-4cc6-aa84-9c000e906929"
    Public Const InterfaceId As String = "976a3cfb-3a04-491e-bec8-64002adb9e46"
    Public Const EventsId As String = "8b93b669-5c2c-4a93-b1c6-fa392eacb3b7"
#End Region

    ''' <summary>
    ''' COM clients can create the class only through a public constructor without parameters.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Called once, in preview mode, to put Excel's window above the others before it is made
    ''' visible.
    ''' </summary>
    Private Declare Function SetWindowPos Lib "user32" (ByVal hwnd As IntPtr, _
        ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, _
        ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer

    Const HWND_TOP As Integer = 0
    Const HWND_BOTTOM As Integer = 1
    Const HWND_TOPMOST As Integer = -1
    Const SWP_NOSIZE As Integer = 1
    Const SWP_NOMOVE As Integer = 2
    Const SWP_NOACTIVATE As Integer = 16
    Const SWP_SHOWWINDOW As Integer = 64
    Const SWP_NOOWNERZORDER As Integer = 512

    ''' <summary>
    ''' Shared by OpenXmlData, PutXmlData and CloseXmlData. It stays Nothing until OpenXmlData
    ''' succeeds, so calling the other two first raises an error that their Catch turns into a
    ''' message box.
    ''' </summary>
    Dim xmlWriter As XmlWriter

#Region "OpenXmlData"
    ''' <summary>
    ''' Creates the writer for fileName with the chosen encoding and tab indentation, writes the XML
    ''' declaration and opens the root data element, which stays open for PutXmlData until
    ''' CloseXmlData ends it. encod uses the same 0 to 3 codes as TxtDataRead, and any other value
    ''' falls back to UTF-8.
    ''' </summary>
    Public Sub OpenXmlData(ByVal encod As Integer, _
                          ByVal dataDiv As Integer, _
                          ByVal fileName As String)

        Dim enc As System.Text.Encoding
        Dim settings As New System.Xml.XmlWriterSettings()

        Select Case encod
            Case 0      '-- UTF8(BOMなし) --
                enc = System.Text.Encoding.UTF8
            Case 1      '-- Shift_JIS --
                enc = System.Text.Encoding.GetEncoding(932)
            Case 2      '-- EUC --
                enc = System.Text.Encoding.GetEncoding(50220)
            Case 3      '-- EUC-JP --
                enc = System.Text.Encoding.GetEncoding(51932)
            Case Else   '-- UTF8(BOMなし) --
                enc = System.Text.Encoding.UTF8
        End Select

        ' If the file can't be created, the failure is reported only by a message box, so the
        ' caller gets no exception.
        Try
            settings.Encoding = enc
            settings.Indent = True
            settings.IndentChars = vbTab

            ' XmlWriter.Create replaces an existing file of the same name.
            Me.xmlWriter = XmlWriter.Create(fileName, settings)
            Me.xmlWriter.WriteStartDocument()
            Me.xmlWriter.WriteStartElement("data")

        Catch ex As Exception
            MsgBox("OpenXmlDataでエラーが発生しました。")
        Finally
        End Try

    End Sub
#End Region

#Region "PutXmlData"
    ''' <summary>
    ''' Writes one child of data. exlDiv 0, 1, 2 and 9 choose header, detail, footer or attr, and
    ''' exlData, usually delimited values, becomes its text. These are the element names that
    ''' XmlAttrRead and XmlDataRead look for.
    ''' </summary>
    Public Sub PutXmlData(ByVal exlDiv As Integer, _
                          ByVal exlData As String)
        Try
            ' A Nothing value writes no element, so the record is skipped.
            If exlData Is Nothing Then
                Exit Try
            End If

            ' Only the ends of the whole string are trimmed; the fill routines trim each field
            ' again after splitting.
            exlData = exlData.Trim()

            '-- Excel区分 --
            '    データ区分（ヘッダ情報,明細情報,フッタ情報 等）--
            Select Case exlDiv
                Case 0
                    '-- ヘッダ --
                    Me.xmlWriter.WriteStartElement("header")
                Case 1
                    '-- 明細 --
                    Me.xmlWriter.WriteStartElement("detail")
                Case 2
                    '-- フッタ --
                    Me.xmlWriter.WriteStartElement("footer")
                Case 9
                    '-- 属性 --
                    Me.xmlWriter.WriteStartElement("attr")
            End Select

            ' WriteValue escapes markup characters, so a value containing < or & is stored as text
            ' and read back unchanged by ReadString.
            Me.xmlWriter.WriteValue(exlData)
            Me.xmlWriter.WriteEndElement()

        Catch ex As Exception
            MsgBox("PutXmlDataでエラーが発生しました。")
        Finally
        End Try

    End Sub
#End Region

#Region "CloseXmlData"
    ''' <summary>
    ''' Ends the data root opened by OpenXmlData and closes the writer, which flushes the file. It
    ''' must come after the last PutXmlData.
    ''' </summary>
    Public Sub CloseXmlData()
        Try
            Me.xmlWriter.WriteEndElement()
            Me.xmlWriter.Close()

        Catch ex As Exception
            MsgBox("CloseXmlDataでエラーが発生しました。")
        Finally
        End Try

    End Sub
#End Region

#Region "PrintExcel"
    ''' <summary>
    ''' Runs the whole print job. orgFileName is the template workbook, tmpFileName the working copy
    ''' that is filled, printed and saved, attr_fileName the layout XML and data_fileName the
    ''' values. execDiv 0 prints directly, 1 shows a preview, and any other value fills and saves
    ''' without printing. copies and printer go to PrintOut, and a Nothing printer leaves the choice
    ''' to Excel.
    ''' </summary>
    Public Sub PrintExcel(ByVal orgFileName As String, _
                          ByVal tmpFileName As String, _
                          ByVal attr_fileName As String, _
                          ByVal data_fileName As String, _
                          ByVal encod As Integer, _
                          ByVal delimiter As String, _
                          ByVal execDiv As Integer, _
                          Optional ByVal copies As Integer = 1, _
                          Optional ByVal printer As String = Nothing)

        '-- Attribute読込 --
        Dim h_AttrCnt As Integer = 0
        Dim d_AttrCnt As Integer = 0
        Dim f_AttrCnt As Integer = 0
        ' Each array starts with one slot so index 0 exists; XmlAttrRead overwrites it and grows
        ' the array one cell address at a time.
        Dim h_attr() As String = New String(0) {}
        Dim d_attr() As String = New String(0) {}
        Dim f_attr() As String = New String(0) {}

        '-- Excel --
        Dim excel As Object = Nothing
        Dim books As Object = Nothing
        Dim book As Object = Nothing
        Dim sheets As Object = Nothing
        Dim sheet As Object = Nothing
        Dim range As Object = Nothing

        '-- パラメータ用 --
        Dim a_data As Integer = 0
        ' a_cnt is the number of detail rows per sheet, a_row the row step between them, and
        ' a_data the data format. Each is set by an attr entry and stays 0 if its key is missing.
        Dim a_cnt As Integer = 0
        Dim a_row As Integer = 0
        ' page is the sheet index of the blank template inside the workbook. It moves up each time
        ' a filled copy is inserted in front of it.
        Dim page As Integer = 1
        Dim checkLicense As New License()

        Try

            '-- Trim --
            orgFileName = orgFileName.Trim()
            tmpFileName = tmpFileName.Trim()
            attr_fileName = attr_fileName.Trim()
            ' A tab or space delimiter is kept as it is. Only its first character is used for
            ' splitting.
            If delimiter.Trim() <> "" Then
                delimiter = delimiter.Trim()
            End If
            If printer IsNot Nothing Then
                printer = printer.Trim()
            End If

            ' Runs before any file is read or Excel is started.
            checkLicense.KeyChk()
            '-- Attribute --
            '    header, detail, footer, Paramater --
            XmlAttrRead(attr_fileName, delimiter, _
                        h_AttrCnt, d_AttrCnt, f_AttrCnt, _
                        h_attr, d_attr, f_attr, _
                        a_data, a_cnt, a_row)

            ' With no cell addresses there is nothing to fill, so the method returns before
            ' copying the template or starting Excel, and the Finally block finds nothing to
            ' release.
            If h_AttrCnt = 0 And d_AttrCnt = 0 And f_AttrCnt = 0 Then
                Exit Sub
            End If

            '-- テンプレート退避 --
            System.IO.File.Copy(orgFileName, tmpFileName, True)

            '-- Excel起動 --
            excel = CreateObject("Excel.Application")
            ' Each intermediate COM object is held in its own variable so the Finally block can
            ' release each one; references left by chained calls would not be released.
            books = excel.Workbooks
            book = books.Open(tmpFileName)
            sheets = book.Worksheets
            sheet = sheets(1)
            ' Copying the template in front of itself puts the copy at index 1, the sheet to fill,
            ' and pushes the untouched template to index 2, which page is raised to match.
            sheet.Copy(Before:=sheet)
            Marshal.ReleaseComObject(sheet)
            Marshal.ReleaseComObject(sheet)
            sheet = Nothing

            '-- シートが展開されたので、テンプレートのシートを一枚進める --
            page = page + 1
            '-- Excel起動ここまで --

            '-- １行目 --
            sheet = sheets(1)

            '-- データ読込 --
            '    header, detail, footer --
            If h_AttrCnt > 0 Then
                ' The counts become the last valid index of each address array, and the fill
                ' routines reset their cursor when it reaches this value. With three header cells
                ' the count 3 becomes 2, so the cursor runs 0, 1, 2 and returns to 0.
                h_AttrCnt = h_AttrCnt - 1
            End If

            If d_AttrCnt > 0 Then
                d_AttrCnt = d_AttrCnt - 1
            End If

            If f_AttrCnt > 0 Then
                f_AttrCnt = f_AttrCnt - 1
            End If

            ' DATA0, or no DATA entry, reads XML data; any other number reads delimited text lines
            ' in the encod encoding.
            If a_data = 0 Then
                XmlDataRead(data_fileName, delimiter, _
                            h_AttrCnt, d_AttrCnt, f_AttrCnt, _
                            h_attr, d_attr, f_attr, _
                            a_cnt, a_row, page, _
                            excel, books, book, sheets, sheet, range)
            Else
                TxtDataRead(data_fileName, encod, delimiter, _
                            h_AttrCnt, d_AttrCnt, f_AttrCnt, _
                            h_attr, d_attr, f_attr, _
                            a_cnt, a_row, page, _
                            excel, books, book, sheets, sheet, range)
            End If

            '-- 印刷 --
            Dim hwnd As Integer
            ' For a preview the Excel window is made topmost without moving, resizing or changing
            ' owner order, and then shown, so the preview appears in front of other windows.
            If execDiv = 1 Then
                hwnd = excel.Hwnd
                SetWindowPos(hwnd, HWND_TOPMOST, 0, 0, 0, 0, _
                             SWP_NOSIZE Or SWP_NOMOVE Or SWP_NOOWNERZORDER)
                excel.Visible = True
            End If

            ' Alerts are turned off so deleting the sheet doesn't stop on a confirmation dialog.
            excel.DisplayAlerts = False

            ' After filling, page points at the still blank template, so deleting it leaves only
            ' the filled pages in front of it.
            sheet = sheets(page)
            sheet.Delete()

            ' A printing error, such as an unknown printer name, is ignored so the workbook is
            ' still saved and closed and Excel quits.
            Try
                ' The arguments passed are copies, preview, printer and no print-to-file or
                ' collation; preview True opens Excel's print preview instead of printing.
                If execDiv = 0 Then
                    '-- ダイレクトプリント --
                    book.PrintOut(, , copies, False, printer, False, False, )
                ElseIf execDiv = 1 Then
                    '-- プレビュー --
                    book.PrintOut(, , copies, True, printer, False, False, )
                End If
            Catch exp As Exception
            End Try

            ' Save writes the filled pages into tmpFileName and leaves the template file
            ' orgFileName unchanged.
            book.Save()
            ' Alerts are restored before Close; the workbook has just been saved, so closing finds
            ' no unsaved changes to ask about.
            excel.DisplayAlerts = True
            book.Close()
            excel.Quit()

        Catch ex As Exception
            MsgBox("PrintExcelでエラーが発生しました。")
        Finally

            ' Objects are released from the innermost range up to the application, the reverse of
            ' the order they were obtained. Each is checked first because an early exit or an
            ' error can leave it Nothing.
            If Not range Is Nothing Then
                Marshal.ReleaseComObject(range)
                range = Nothing
            End If

            If Not sheet Is Nothing Then
                Marshal.ReleaseComObject(sheet)
                sheet = Nothing
            End If

            If Not sheets Is Nothing Then
                Marshal.ReleaseComObject(sheets)
                sheets = Nothing
            End If

            If Not book Is Nothing Then
                Marshal.ReleaseComObject(book)
                book = Nothing
            End If

            If Not books Is Nothing Then
                Marshal.ReleaseComObject(books)
                books = Nothing
            End If

            If Not excel Is Nothing Then
                Marshal.ReleaseComObject(excel)
                excel = Nothing
            End If
        End Try

    End Sub
#End Region

#Region "XmlAttrRead"
    ''' <summary>
    ''' Reads the layout file. The text of each header, detail and footer element is split into cell
    ''' addresses and appended to h_attr, d_attr or f_attr in document order, so several elements of
    ''' one kind add to one list. attr entries set a_data, a_cnt and a_row. The counts come back as
    ''' the number of addresses read.
    ''' </summary>
    Private Sub XmlAttrRead(ByVal fileName As String, _
                             ByVal delimiter As String, _
                             ByRef h_AttrCnt As Integer, _
                             ByRef d_AttrCnt As Integer, _
                             ByRef f_AttrCnt As Integer, _
                             ByRef h_attr() As String, _
                             ByRef d_attr() As String, _
                             ByRef f_attr() As String, _
                             ByRef a_data As Integer, _
                             ByRef a_cnt As Integer, _
                             ByRef a_row As Integer)

        Dim reader As XmlReader
        Dim wkData As String
        Dim wkAttr As String
        Dim m_Int As Regex
        Dim m_Str As Regex
        Dim valueMatch As Match
        Dim keyMatch As Match
        Dim m_key As String

        ' Match finds only the first run, so "ROW3" yields the key "ROW" and the value 3.
        m_Int = New Regex("\d+")    '-- 数値にマッチ --
        m_Str = New Regex("\D+")    '-- 数値以外にマッチ --

        h_AttrCnt = 0               '-- header用 --
        d_AttrCnt = 0               '-- detail用 --
        f_AttrCnt = 0               '-- footer用 --

        ' A missing file or a parse error propagates to PrintExcel, which reports it with its
        ' message box.
        reader = XmlReader.Create(fileName)

        While (reader.Read())

            If reader.NodeType = XmlNodeType.Element And _
              (reader.LocalName = "header" Or _
                    reader.LocalName = "detail" Or _
                    reader.LocalName = "footer" Or _
                    reader.LocalName = "attr") Then

                ' ReadString returns the element's text and leaves the reader on the matching end
                ' tag, whose LocalName is the same, so the Select below still sees the element
                ' name.
                wkData = reader.ReadString()
                ' Every piece becomes an entry, including an empty one left by doubled or trailing
                ' delimiters.
                For Each wkAttr In wkData.Split(CChar(delimiter))

                    Select Case reader.LocalName
                        Case "header"
                            ' ReDim Preserve grows the array to count+1 slots, so after n
                            ' addresses it has exactly n elements and the count equals the array
                            ' length.
                            ReDim Preserve h_attr(h_AttrCnt)
                            h_attr(h_AttrCnt) = wkAttr
                            h_AttrCnt = h_AttrCnt + 1
                        Case "detail"
                            ReDim Preserve d_attr(d_AttrCnt)
                            d_attr(d_AttrCnt) = wkAttr
                            d_AttrCnt = d_AttrCnt + 1
                        Case "footer"
                            ReDim Preserve f_attr(f_AttrCnt)
                            f_attr(f_AttrCnt) = wkAttr
                            f_AttrCnt = f_AttrCnt + 1
                        Case "attr"

                            ' An attr entry is a key followed by digits; "CNT20" sets a_cnt to 20.
                            ' wkAttr is not trimmed, so a space before the key leaves it unmatched
                            ' and ignored. A known key without digits makes CInt throw.
                            valueMatch = m_Int.Match(wkAttr)
                            keyMatch = m_Str.Match(wkAttr)

                            m_key = keyMatch.Value
                            Select Case m_key
                                Case "DATA"
                                    a_data = CInt(valueMatch.Value)
                                Case "CNT"
                                    a_cnt = CInt(valueMatch.Value)
                                Case "ROW"
                                    a_row = CInt(valueMatch.Value)
                            End Select
                    End Select
                Next
            End If
        End While

        reader.Close()

    End Sub
#End Region

#Region "XmlDataRead"
    ''' <summary>
    ''' Fills sheets from the XML data file. Fields of header, detail and footer elements go into
    ''' the cells listed in h_attr, d_attr and f_attr, with one running cursor per kind that carries
    ''' on across elements, so one row may be split over several elements. page and sheet are ByRef
    ''' so PrintExcel sees the final template index and the cleared sheet reference.
    ''' </summary>
    Private Sub XmlDataRead(ByVal fileName As String, _
                            ByVal delimiter As String, _
                            ByRef h_AttrCnt As Integer, _
                            ByRef d_AttrCnt As Integer, _
                            ByRef f_AttrCnt As Integer, _
                            ByRef h_attr() As String, _
                            ByRef d_attr() As String, _
                            ByRef f_attr() As String, _
                            ByRef a_cnt As Integer, _
                            ByRef a_row As Integer, _
                            ByRef page As Integer, _
                            ByRef excel As Object, _
                            ByRef books As Object, _
                            ByRef book As Object, _
                            ByRef sheets As Object, _
                            ByRef sheet As Object, _
                            ByRef range As Object)

        '-- ヘッダー行をセットした回数 --
        Dim h_Cnt As Integer = 0
        '-- 明細行をセットした回数 --
        Dim d_Cnt As Integer = 0
        '-- フッタ行をセットした回数 --
        Dim f_Cnt As Integer = 0
        Dim dataWork As Object

        Dim reader As XmlReader
        Dim record As String

        ' r_Cnt counts the detail rows written on the current sheet and is compared with a_cnt,
        ' the limit per sheet.
        Dim r_Cnt As Integer = 0

        reader = XmlReader.Create(fileName)
        While (reader.Read())

            If reader.NodeType = XmlNodeType.Element And _
              (reader.LocalName = "header" Or _
               reader.LocalName = "detail" Or _
               reader.LocalName = "footer") Then

                record = reader.ReadString()
                For Each field As String In record.Split(CChar(delimiter))
                    Select Case reader.LocalName
                        Case "header"
                            ' When the current sheet already holds a_cnt detail rows, the template
                            ' at page is copied in front of itself, the copy becomes the sheet to
                            ' fill, and page moves back onto the template. With a_cnt 10, the
                            ' field after the tenth row starts the second sheet. If no CNT entry
                            ' was read, a_cnt is 0 and every header or detail field starts a new
                            ' sheet.
                            If r_Cnt >= a_cnt Then
                                '-- シートの中身をコピー --
                                Marshal.ReleaseComObject(sheet)
                                sheet = Nothing
                                sheet = sheets(page)
                                sheet.Copy(Before:=sheet)
                                Marshal.ReleaseComObject(sheet)
                                Marshal.ReleaseComObject(sheet)
                                sheet = Nothing
                                sheet = sheets(page)

                                page = page + 1
                                r_Cnt = 0
                            End If

                            ' Header cells are absolute addresses on each sheet. After the last
                            ' address the cursor wraps, so a later header writes the same cells
                            ' again.
                            range = sheet.Range(h_attr(h_Cnt))
                            range.Value = field.Trim()

                            Marshal.ReleaseComObject(range)
                            range = Nothing

                            If h_Cnt >= h_AttrCnt Then
                                h_Cnt = 0
                            Else
                                h_Cnt = h_Cnt + 1
                            End If
                        Case "detail"
                            If r_Cnt >= a_cnt Then
                                '-- シートの中身をコピー --
                                Marshal.ReleaseComObject(sheet)
                                sheet = Nothing
                                sheet = sheets(page)
                                sheet.Copy(Before:=sheet)
                                Marshal.ReleaseComObject(sheet)
                                Marshal.ReleaseComObject(sheet)
                                sheet = Nothing
                                sheet = sheets(page)

                                page = page + 1
                                r_Cnt = 0
                            End If

                            ' The detail address names the first row's cell, and Item counts cells
                            ' from its start, so row r_Cnt lands r_Cnt*a_row cells further on.
                            ' With a_row 2, row 0 uses item 1 and row 3 uses item 7, six rows
                            ' below a single-cell address.
                            dataWork = sheet.Range(d_attr(d_Cnt))
                            range = dataWork.Item(r_Cnt * a_row + 1)
                            range.Value = field.Trim()

                            Marshal.ReleaseComObject(dataWork)
                            dataWork = Nothing

                            Marshal.ReleaseComObject(range)
                            range = Nothing

                            ' A detail row is complete after d_AttrCnt+1 fields, one per address,
                            ' and only then does r_Cnt grow. With four detail addresses, fields 1
                            ' to 4 fill row 0 and field 5 starts row 1.
                            If d_Cnt >= d_AttrCnt Then
                                d_Cnt = 0
                                r_Cnt = r_Cnt + 1
                            Else
                                d_Cnt = d_Cnt + 1
                            End If


                        Case "footer"
                            ' Footer fields are written to the current sheet without the row-limit
                            ' check, so a footer after a full page stays on that page.
                            range = sheet.Range(f_attr(f_Cnt))
                            range.Value = field.Trim()
                            Marshal.ReleaseComObject(range)
                            range = Nothing

                            If f_Cnt >= f_AttrCnt Then
                                f_Cnt = 0
                            Else
                                f_Cnt = f_Cnt + 1
                            End If
                        Case Else
                    End Select
                Next
            End If

        End While


        reader.Close()

        ' The working sheet reference is released and cleared, so PrintExcel fetches the template
        ' again by its page index.
        Marshal.ReleaseComObject(sheet)
        sheet = Nothing

    End Sub
#End Region

#Region "TxtDataRead"
    ''' <summary>
    ''' Places values the same way as XmlDataRead, but reads delimited text lines in the encod
    ''' encoding. The first field of each line is the record kind, h, d or f, and the remaining
    ''' fields are its values.
    ''' </summary>
    Private Sub TxtDataRead(ByVal fileName As String, _
                            ByVal encod As Integer, _
                            ByVal delimiter As String, _
                            ByRef h_AttrCnt As Integer, _
                            ByRef d_AttrCnt As Integer, _
                            ByRef f_AttrCnt As Integer, _
                            ByRef h_attr() As String, _
                            ByRef d_attr() As String, _
                            ByRef f_attr() As String, _
                            ByRef a_cnt As Integer, _
                            ByRef a_row As Integer, _
                            ByRef page As Integer, _
                            ByRef excel As Object, _
                            ByRef books As Object, _
                            ByRef book As Object, _
                            ByRef sheets As Object, _
                            ByRef sheet As Object, _
                            ByRef range As Object)


        '-- ヘッダー行をセットした回数 --
        Dim h_Cnt As Integer = 0
        '-- 明細行をセットした回数 --
        Dim d_Cnt As Integer = 0
        '-- フッタ行をセットした回数 --
        Dim f_Cnt As Integer = 0
        Dim dataWork As Object

        Dim enc As System.Text.Encoding

        Dim reader As TextReader
        Dim record As String
        Dim field As String
        Dim top As Boolean
        Dim dataId As String = Nothing

        Dim r_Cnt As Integer = 0

        Select Case encod
            Case 0      '-- UTF8(BOMなし) --
                enc = System.Text.Encoding.UTF8
            Case 1      '-- Shift_JIS --
                enc = System.Text.Encoding.GetEncoding(932)
            Case 2      '-- EUC --
                enc = System.Text.Encoding.GetEncoding(50220)
            Case 3      '-- EUC-JP --
                enc = System.Text.Encoding.GetEncoding(51932)
            Case Else   '-- UTF8(BOMなし) --
                enc = System.Text.Encoding.UTF8
        End Select

        ' StreamReader still detects a byte order mark and may switch to the encoding that the
        ' mark indicates.
        reader = New StreamReader(fileName, enc)


        While True

            record = reader.ReadLine()

            ' ReadLine returns Nothing only at the end of the file. An empty line gives one empty
            ' field, which only sets dataId.
            If record Is Nothing Then
                Exit While
            End If

            top = True

            For Each field In record.Split(CChar(delimiter))
                ' The first field of each line only sets dataId, and that kind applies to the rest
                ' of the same line.
                If top Then
                    dataId = field.Trim()
                    top = False

                Else
                    '-- データ項目は、header、detail、footerのいずれか --

                    Select Case dataId
                        ' Fields of the same kind continue the cursors left by the previous line,
                        ' so a line with fewer fields than addresses is completed by the next line
                        ' of that kind.
                        Case "h"

                            If r_Cnt >= a_cnt Then
                                '-- シートの中身をコピー --
                                Marshal.ReleaseComObject(sheet)
                                sheet = Nothing
                                sheet = sheets(page)
                                sheet.Copy(Before:=sheet)
                                Marshal.ReleaseComObject(sheet)
                                Marshal.ReleaseComObject(sheet)
                                sheet = Nothing
                                sheet = sheets(page)

                                page = page + 1
                                r_Cnt = 0
                            End If

                            range = sheet.Range(h_attr(h_Cnt))
                            range.Value = field.Trim()

                            Marshal.ReleaseComObject(range)
                            range = Nothing

                            If h_Cnt >= h_AttrCnt Then
                                h_Cnt = 0
                            Else
                                h_Cnt = h_Cnt + 1
                            End If

                        Case "d"
                            If r_Cnt >= a_cnt Then
                                '-- シートの中身をコピー --
                                Marshal.ReleaseComObject(sheet)
                                sheet = Nothing
                                sheet = sheets(page)
                                sheet.Copy(Before:=sheet)
                                Marshal.ReleaseComObject(sheet)
                                Marshal.ReleaseComObject(sheet)
                                sheet = Nothing
                                sheet = sheets(page)

                                page = page + 1
                                r_Cnt = 0
                            End If

                            dataWork = sheet.Range(d_attr(d_Cnt))
                            range = dataWork.Item(r_Cnt * a_row + 1)
                            range.Value = field.Trim()

                            Marshal.ReleaseComObject(dataWork)
                            dataWork = Nothing

                            Marshal.ReleaseComObject(range)
                            range = Nothing

                            If d_Cnt >= d_AttrCnt Then
                                d_Cnt = 0
                                r_Cnt = r_Cnt + 1
                            Else
                                d_Cnt = d_Cnt + 1
                            End If

                        Case "f"
                            range = sheet.Range(f_attr(f_Cnt))
                            range.Value = field.Trim()

                            Marshal.ReleaseComObject(range)
                            range = Nothing

                            If f_Cnt >= f_AttrCnt Then
                                f_Cnt = 0
                            Else
                                f_Cnt = f_Cnt + 1
                            End If

                        ' Lines with any other first field are skipped in full and leave the
                        ' cursors unchanged.
                        Case Else

                    End Select

                End If
            Next
        End While


        reader.Close()

        ' As in XmlDataRead, the sheet is released so PrintExcel fetches the template by page.
        Marshal.ReleaseComObject(sheet)
        sheet = Nothing

    End Sub
#End Region

End Class
