Imports System.IO.Compression
Imports System.Security

''' <summary>Writes a small .xlsx (inline strings, numbers, dates, "#..." as error cells) for the import tests.</summary>
Public Module Xlsx
    ''' <summary>
    ''' Builds the minimal package: content types, root relationships, workbook, workbook
    ''' relationships, styles, then one worksheet part per sheet, numbered from 1 in the order
    ''' given.
    ''' </summary>
    Public Sub Write(fileName As String, ParamArray sheets As Tuple(Of String, Object()())())
        ' ZipFile.Open in Create mode opens the file as a new file and throws if it already
        ' exists, so any earlier workbook is removed first.
        If File.Exists(fileName) Then File.Delete(fileName)
        Using zip = ZipFile.Open(fileName, ZipArchiveMode.Create)
            ' Writes one zip entry with the XML declaration in front of the given body.
            Dim part = Sub(name As String, xml As String)
                           Using w As New StreamWriter(zip.CreateEntry(name).Open())
                               w.Write("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>" & xml)
                           End Using
                       End Sub
            Const main = "http://schemas.openxmlformats.org/spreadsheetml/2006/main"
            Const rel = "http://schemas.openxmlformats.org/officeDocument/2006/relationships"
            ' Each sheet adds one content-type override; two sheets give sheet1.xml and
            ' sheet2.xml.
            Dim sheetTypes = String.Concat(sheets.Select(Function(s, i) String.Format("<Override PartName=""/xl/worksheets/sheet{0}.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml""/>", i + 1)))
            part("[Content_Types].xml", "<Types xmlns=""http://schemas.openxmlformats.org/package/2006/content-types""><Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/><Default Extension=""xml"" ContentType=""application/xml""/><Override PartName=""/xl/workbook.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml""/><Override PartName=""/xl/styles.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.styles+xml""/>" & sheetTypes & "</Types>")
            part("_rels/.rels", "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships""><Relationship Id=""rId1"" Type=""" & rel & "/officeDocument"" Target=""xl/workbook.xml""/></Relationships>")
            ' The sheet name is XML-escaped, and sheetId and r:id both come from i + 1, so the
            ' first sheet links to rId1, as declared in the workbook relationships below.
            part("xl/workbook.xml", "<workbook xmlns=""" & main & """ xmlns:r=""" & rel & """><sheets>" &
                 String.Concat(sheets.Select(Function(s, i) String.Format("<sheet name=""{0}"" sheetId=""{1}"" r:id=""rId{1}""/>", SecurityElement.Escape(s.Item1), i + 1))) & "</sheets></workbook>")
            ' The styles relationship uses the Id rIdStyles, so it cannot clash with the numbered
            ' sheet Ids.
            part("xl/_rels/workbook.xml.rels", "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships"">" &
                 String.Concat(sheets.Select(Function(s, i) String.Format("<Relationship Id=""rId{0}"" Type=""" & rel & "/worksheet"" Target=""worksheets/sheet{0}.xml""/>", i + 1))) &
                 "<Relationship Id=""rIdStyles"" Type=""" & rel & "/styles"" Target=""styles.xml""/></Relationships>")
            ' Style 1 shows a date and time (built-in number format 22), so the cell reads as a date.
            part("xl/styles.xml", "<styleSheet xmlns=""" & main & """><cellXfs count=""2""><xf numFmtId=""0""/><xf numFmtId=""22"" applyNumberFormat=""1""/></cellXfs></styleSheet>")
            For i = 0 To sheets.Length - 1
                ' Row numbers start at 1 and each cell reference is a single letter from A, so the
                ' value at ci 2 in row ri 0 goes to C1. A Nothing value yields no cell at all.
                Dim rows = sheets(i).Item2.Select(Function(r, ri) "<row r=""" & (ri + 1) & """>" & String.Concat(r.Select(Function(v, ci) Cell(v, ChrW(65 + ci) & (ri + 1)))) & "</row>")
                part("xl/worksheets/sheet" & (i + 1) & ".xml", "<worksheet xmlns=""" & main & """><sheetData>" & String.Concat(rows) & "</sheetData></worksheet>")
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Order matters: strings starting with "#" become error cells before the plain-string case is
    ''' reached.
    ''' </summary>
    Private Function Cell(v As Object, ref As String) As String
        If v Is Nothing Then Return ""
        If TypeOf v Is String AndAlso CStr(v).StartsWith("#") Then Return "<c r=""" & ref & """ t=""e""><v>" & SecurityElement.Escape(CStr(v)) & "</v></c>"
        ' A date is stored as its OLE serial number with style 1. For example, #1/5/2024 10:00 AM#
        ' becomes about 45296.4167.
        If TypeOf v Is Date Then Return "<c r=""" & ref & """ s=""1""><v>" & CDate(v).ToOADate().ToString(Globalization.CultureInfo.InvariantCulture) & "</v></c>"
        If TypeOf v Is String Then Return "<c r=""" & ref & """ t=""inlineStr""><is><t>" & SecurityElement.Escape(CStr(v)) & "</t></is></c>"
        ' Numbers and other values use the invariant culture, so 1.5 is written as "1.5" whatever
        ' the machine's culture is.
        Return "<c r=""" & ref & """><v>" & Convert.ToString(v, Globalization.CultureInfo.InvariantCulture) & "</v></c>"
    End Function

    ''' <summary>
    ''' Pairs a sheet name with its rows, where each row is one Object array, for use with Write.
    ''' </summary>
    Public Function Sheet(name As String, ParamArray rows As Object()()) As Tuple(Of String, Object()())
        Return Tuple.Create(name, rows)
    End Function
End Module
