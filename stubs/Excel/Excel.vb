'Sustituto de Excel y de su proyecto VBA (Microsoft.Office.Interop.Excel y Microsoft.Vbe.Interop no se
'sirven aquí); este archivo es la parte de Excel, solo con los miembros que llama ControlGlobal.Excel_New.
'CreateObject("Excel.Application") encuentra Application por su ProgId. Run ejecuta las dos macros que
'escribe Excel_New (importar un archivo de texto en la hoja activa y borrar la hoja activa) y SaveAs
'escribe un .xlsx mínimo real (Office Open XML, un zip).
Imports System.Globalization
Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports System.Security
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Vbe.Interop

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlSheetVisibility
        xlSheetVisible = -1
    End Enum

    <ComVisible(True), ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Workbooks As Workbooks

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        'El último libro activado
        Public Property ActiveWorkbook As Workbook

        Public Sub Quit()
            Workbooks.Lista.Clear()
            ActiveWorkbook = Nothing
        End Sub

        'Ejecuta la macro de ese nombre de los módulos de los libros abiertos; solo reconoce las dos de Excel_New
        Public Function Run(ByVal Macro As Object) As Object
            Dim cuerpo = BuscarMacro(CStr(Macro))
            If cuerpo Is Nothing Then Throw New COMException("No se encuentra la macro '" & CStr(Macro) & "'.")
            Dim conexion = Regex.Match(cuerpo, "Connection:=\s*""TEXT;([^""]*)""", RegexOptions.IgnoreCase)
            If conexion.Success Then
                ActiveWorkbook.ActiveSheet.ImportarTexto(conexion.Groups(1).Value)
            ElseIf cuerpo.IndexOf("ActiveWindow.SelectedSheets.Delete", StringComparison.OrdinalIgnoreCase) >= 0 Then
                ActiveWorkbook.Worksheets.Borrar(ActiveWorkbook.ActiveSheet)
            Else
                Throw New NotSupportedException("Este sustituto de Excel no sabe ejecutar la macro '" & CStr(Macro) & "'.")
            End If
            Return Nothing
        End Function

        'Devuelve el cuerpo de la macro (entre "Sub nombre(...)" y "End Sub") de los libros abiertos, o Nothing
        Private Function BuscarMacro(ByVal nombre As String) As String
            For Each libro In Workbooks.Lista
                For Each modulo In libro.VBProject.VBComponents.Lista
                    Dim m = Regex.Match(String.Join(vbLf, modulo.CodeModule.Lineas), "^[ \t]*(Public\s+|Private\s+)?Sub\s+" &
                        Regex.Escape(nombre) & "\s*\(.*?\)(.*?)^[ \t]*End\s+Sub", RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.Singleline)
                    If m.Success Then Return m.Groups(2).Value
                Next
            Next
            Return Nothing
        End Function
    End Class

    Public Class Workbooks
        Private ReadOnly _app As Application
        Friend ReadOnly Lista As New List(Of Workbook)

        Friend Sub New(ByVal app As Application)
            _app = app
        End Sub

        'Libro nuevo con una hoja por defecto, que pasa a ser el libro activo
        Public Function Add() As Workbook
            Dim libro As New Workbook(_app)
            Lista.Add(libro)
            _app.ActiveWorkbook = libro
            Return libro
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly App As Application
        Public ReadOnly Property VBProject As New VBProject
        Public ReadOnly Property Worksheets As Sheets
        Friend Property ActiveSheet As Worksheet

        Friend Sub New(ByVal app As Application)
            Me.App = app
            Worksheets = New Sheets(Me)
            ActiveSheet = Worksheets.Add()
        End Sub

        'Cierra el libro sin guardar (Excel_New guarda antes con SaveAs)
        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
            App.Workbooks.Lista.Remove(Me)
            If App.ActiveWorkbook Is Me Then App.ActiveWorkbook = App.Workbooks.Lista.LastOrDefault()
        End Sub

        'Escribe un .xlsx mínimo: tipos de contenido, relaciones, libro y una hoja por pestaña, en su orden
        Public Sub SaveAs(ByVal Filename As Object)
            Dim hojas = Worksheets.Lista
            Using fs As New FileStream(CStr(Filename), FileMode.Create), zip As New ZipArchive(fs, ZipArchiveMode.Create)
                Dim tipos As New StringBuilder("<Types xmlns=""http://schemas.openxmlformats.org/package/2006/content-types"">" &
                    "<Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/>" &
                    "<Default Extension=""xml"" ContentType=""application/xml""/>" &
                    "<Override PartName=""/xl/workbook.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml""/>")
                Dim libro As New StringBuilder("<workbook xmlns=""" & NsMain & """ xmlns:r=""" & NsRel & """><sheets>")
                Dim rels As New StringBuilder("<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships"">")
                For n = 1 To hojas.Count
                    tipos.Append("<Override PartName=""/xl/worksheets/sheet" & n & ".xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml""/>")
                    libro.Append("<sheet name=""" & Escapar(hojas(n - 1).Name) & """ sheetId=""" & n & """ r:id=""rId" & n & """/>")
                    rels.Append("<Relationship Id=""rId" & n & """ Type=""" & NsRel & "/worksheet"" Target=""worksheets/sheet" & n & ".xml""/>")
                    Escribir(zip, "xl/worksheets/sheet" & n & ".xml", hojas(n - 1).Xml())
                Next
                Escribir(zip, "[Content_Types].xml", tipos.Append("</Types>").ToString())
                Escribir(zip, "_rels/.rels", "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships"">" &
                    "<Relationship Id=""rId1"" Type=""" & NsRel & "/officeDocument"" Target=""xl/workbook.xml""/></Relationships>")
                Escribir(zip, "xl/workbook.xml", libro.Append("</sheets></workbook>").ToString())
                Escribir(zip, "xl/_rels/workbook.xml.rels", rels.Append("</Relationships>").ToString())
            End Using
        End Sub

        Friend Const NsMain = "http://schemas.openxmlformats.org/spreadsheetml/2006/main"
        Private Const NsRel = "http://schemas.openxmlformats.org/officeDocument/2006/relationships"

        Private Shared Sub Escribir(ByVal zip As ZipArchive, ByVal nombre As String, ByVal xml As String)
            Using sw As New StreamWriter(zip.CreateEntry(nombre).Open(), New UTF8Encoding(False))
                sw.Write("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>" & vbCrLf & xml)
            End Using
        End Sub

        'Escapa el texto para XML y quita los caracteres de control que XML no admite
        Friend Shared Function Escapar(ByVal texto As String) As String
            Return Regex.Replace(SecurityElement.Escape(texto), "[\x00-\x08\x0B\x0C\x0E-\x1F\uFFFE\uFFFF]", "")
        End Function
    End Class

    Public Class Sheets
        Private ReadOnly _libro As Workbook
        Friend ReadOnly Lista As New List(Of Worksheet)

        Friend Sub New(ByVal libro As Workbook)
            _libro = libro
        End Sub

        'Hoja nueva "HojaN" delante de la hoja activa, como hace Excel; pasa a ser la activa
        Public Function Add() As Worksheet
            Dim hoja As New Worksheet(_libro) With {.Name = "Hoja" & (Lista.Count + 1)}
            Dim pos = If(_libro.ActiveSheet Is Nothing, 0, Lista.IndexOf(_libro.ActiveSheet))
            Lista.Insert(pos, hoja)
            _libro.ActiveSheet = hoja
            Return hoja
        End Function

        'Hoja por posición (base 1)
        Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
            Get
                Return Lista(CInt(Index) - 1)
            End Get
        End Property

        'Borra la hoja; se activa la siguiente, o la anterior si era la última. Un libro no se queda sin hojas.
        Friend Sub Borrar(ByVal hoja As Worksheet)
            If Lista.Count = 1 Then Throw New COMException("Un libro debe contener al menos una hoja visible.")
            Dim pos = Lista.IndexOf(hoja)
            Lista.RemoveAt(pos)
            If _libro.ActiveSheet Is hoja Then _libro.ActiveSheet = Lista(Math.Min(pos, Lista.Count - 1))
        End Sub
    End Class

    Public Class Worksheet
        Private ReadOnly _libro As Workbook
        'Filas de celdas desde A1: Double o String (Nothing = celda vacía)
        Private ReadOnly _filas As New List(Of List(Of Object))

        Friend Sub New(ByVal libro As Workbook)
            _libro = libro
        End Sub

        Public Property Visible As XlSheetVisibility = XlSheetVisibility.xlSheetVisible

        Public Property Name As String

        Public Sub Activate()
            _libro.ActiveSheet = Me
            _libro.App.ActiveWorkbook = _libro
        End Sub

        'QueryTables de texto desde A1: delimitadores tabulador y espacio (consecutivos = uno), calificador ",
        'números con cultura invariante; el archivo se lee con Encoding.Default
        Friend Sub ImportarTexto(ByVal ruta As String)
            Dim fila = 0
            For Each linea In File.ReadAllLines(ruta, Encoding.Default)
                If _filas.Count <= fila Then _filas.Add(New List(Of Object))
                Dim celdas = _filas(fila)
                Dim col = 0
                For Each texto In Campos(linea)
                    While celdas.Count <= col : celdas.Add(Nothing) : End While
                    celdas(col) = Valor(texto)
                    col += 1
                Next
                fila += 1
            Next
        End Sub

        'Campos de la línea: tabulador y espacio separan, varios seguidos cuentan como uno; unas comillas al
        'principio del campo lo encierran hasta las de cierre ("" dentro = una comilla)
        Private Shared Function Campos(ByVal linea As String) As List(Of String)
            Dim lista As New List(Of String)
            Dim i = 0
            While i < linea.Length
                If linea(i) = " "c OrElse linea(i) = vbTab Then i += 1 : Continue While
                Dim sb As New StringBuilder
                Dim comillas = linea(i) = """"c
                If comillas Then i += 1
                While i < linea.Length
                    Dim c = linea(i)
                    If comillas AndAlso c = """"c Then
                        If i + 1 < linea.Length AndAlso linea(i + 1) = """"c Then sb.Append(c) : i += 1 Else comillas = False
                    ElseIf Not comillas AndAlso (c = " "c OrElse c = vbTab) Then
                        Exit While
                    Else
                        sb.Append(c)
                    End If
                    i += 1
                End While
                lista.Add(sb.ToString())
            End While
            Return lista
        End Function

        'Número si lo es, si no, texto
        Private Shared Function Valor(ByVal texto As String) As Object
            Dim d As Double
            If Double.TryParse(texto, NumberStyles.Float, CultureInfo.InvariantCulture, d) AndAlso Not Double.IsNaN(d) AndAlso Not Double.IsInfinity(d) Then Return d
            Return texto
        End Function

        'XML de la hoja con números (<v>) y cadenas en línea (inlineStr)
        Friend Function Xml() As String
            Dim sb As New StringBuilder("<worksheet xmlns=""" & Workbook.NsMain & """><sheetData>")
            For f = 0 To _filas.Count - 1
                sb.Append("<row r=""" & (f + 1) & """>")
                For c = 0 To _filas(f).Count - 1
                    Dim v = _filas(f)(c)
                    Dim ref = Columna(c) & (f + 1)
                    If TypeOf v Is Double Then
                        sb.Append("<c r=""" & ref & """><v>" & CDbl(v).ToString("R", CultureInfo.InvariantCulture) & "</v></c>")
                    ElseIf v IsNot Nothing Then
                        sb.Append("<c r=""" & ref & """ t=""inlineStr""><is><t xml:space=""preserve"">" & Workbook.Escapar(CStr(v)) & "</t></is></c>")
                    End If
                Next
                sb.Append("</row>")
            Next
            Return sb.Append("</sheetData></worksheet>").ToString()
        End Function

        'Letras de la columna: 0 -> A, 25 -> Z, 26 -> AA
        Private Shared Function Columna(ByVal c As Integer) As String
            Dim s = ""
            c += 1
            While c > 0
                s = Chr(65 + (c - 1) Mod 26) & s
                c = (c - 1) \ 26
            End While
            Return s
        End Function
    End Class

End Namespace
