' Builds an Excel workbook through COM automation from text files in a folder, with one sheet for
' each file that exists, then saves it as .xlsx and opens it. Excel_New adds a temporary VBA
' module and, for each file, writes, runs and clears a macro that imports the file as a query
' table. A final macro deletes the leftover default sheet, and the module is removed before
' saving. Excel is then quit and its COM objects freed through ReleaseObject. The constructor only
' stores the references passed in.
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop

Namespace _2_Modulos
Public Class ControlGlobal

    'Variables globales
    Public DiccionarioRutas As Dictionary(Of Guid, String)
    Public DiccionarioControles As Dictionary(Of Guid, Object)
    Public BdMash As _1_Principal.EditorBda

    Public Sub New(dictRutas As Dictionary(Of Guid, String), dictControles As Dictionary(Of Guid, Object), bd As _1_Principal.EditorBda)
        DiccionarioRutas = dictRutas
        DiccionarioControles = dictControles
        BdMash = bd
    End Sub

    'Zona de clases publicas-----------------------------------------------
    Public Sub Excel_New(ByVal ruta As String, ByVal vectorArchivos() As String, ByVal nomFile As String)
        'Proceso de generacion del excel----------------------------------
        Dim xlApp As Excel.Application = CreateObject("Excel.Application")
        Dim xlWorkBk = xlApp.Workbooks.Add()
        Dim xlWorkSht As Excel.Worksheet
        Dim vbaModule As Object
        Dim Macro As String
        Dim n_pestaña As Integer
        Try
            ' Adding a code module needs Excel to allow programmatic access to the VBA project; if
            ' it refuses, the call throws and the Catch ends the method before any sheet is
            ' created.
            vbaModule = xlWorkBk.VBProject.VBComponents.Add(Microsoft.Vbe.Interop.vbext_ComponentType.vbext_ct_StdModule)
        Catch ex As Exception
            MsgBox(My.Resources.MacroExcel, MsgBoxStyle.OkOnly, "Atención")
            xlWorkBk.Close(False)
            xlApp.Quit()

            ReleaseObject(xlWorkBk)
            ReleaseObject(xlApp)
            Exit Sub
        Finally
            ' This runs on both paths, including after Exit Sub, so released COM wrappers get
            ' finalized.
            GC.Collect()
            GC.WaitForPendingFinalizers()
        End Try

        ' A failure while importing or saving is shown, and the workbook is closed unsaved and
        ' Excel released, as above.
        Try
        For i As Integer = 0 To vectorArchivos.Length - 1
            If IO.File.Exists(IO.Path.Combine(ruta, vectorArchivos(i))) Then
                ' Only sheets actually created are counted, because missing files are skipped; the
                ' count later locates the default sheet.
                n_pestaña = n_pestaña + 1
                ' Without Before or After, Add inserts ahead of the active sheet, and the new
                ' sheet is then activated, so imported sheets end up in reverse order ahead of the
                ' workbook's original sheet.
                xlWorkSht = xlWorkBk.Worksheets.Add
                xlWorkSht.Name = vectorArchivos(i)
                xlWorkSht.Visible = Excel.XlSheetVisibility.xlSheetVisible
                xlWorkSht.Activate()

                ' The macro reads the file synchronously (BackgroundQuery False) as code page 1252
                ' text, splitting on tabs and spaces with runs of delimiters merged; putting i in
                ' the table name keeps each name distinct.
                Macro = "sub MiMacro()" & vbCr &
                        "With ActiveSheet.QueryTables.Add(Connection:= " & ControlChars.Quote & "TEXT;" & IO.Path.Combine(ruta, vectorArchivos(i)) & ControlChars.Quote & ", Destination:=Range(" & ControlChars.Quote & "$A$1" & ControlChars.Quote & "))" & vbCr &
                        ".Name = " & ControlChars.Quote & "tabla" & i & ControlChars.Quote & vbCr &
                        ".FieldNames = True" & vbCr &
                        ".RowNumbers = False" & vbCr &
                        ".FillAdjacentFormulas = False" & vbCr &
                        ".PreserveFormatting = True" & vbCr &
                        ".RefreshOnFileOpen = False" & vbCr &
                        ".RefreshStyle = xlOverwriteCells" & vbCr &
                        ".SavePassword = False" & vbCr &
                        ".SaveData = True" & vbCr &
                        ".AdjustColumnWidth = False" & vbCr &
                        ".RefreshPeriod = 0" & vbCr &
                        ".TextFilePromptOnRefresh = False" & vbCr &
                        ".TextFilePlatform = 1252" & vbCr &
                        ".TextFileStartRow = 1" & vbCr &
                        ".TextFileParseType = xlDelimited" & vbCr &
                        ".TextFileTextQualifier = xlTextQualifierDoubleQuote" & vbCr &
                        ".TextFileConsecutiveDelimiter = True" & vbCr &
                        ".TextFileTabDelimiter = True" & vbCr &
                        ".TextFileSemicolonDelimiter = False" & vbCr &
                        ".TextFileCommaDelimiter = False" & vbCr &
                        ".TextFileSpaceDelimiter = True" & vbCr &
                        ".TextFileTrailingMinusNumbers = True" & vbCr &
                        ".Refresh BackgroundQuery:=False" & vbCr &
                        "End With" & vbCr &
                        "end sub"

                vbaModule.CodeModule.AddFromString(Macro)
                xlApp.Run("MiMacro")
                ' Emptying the module lets the next file add MiMacro again without a duplicate
                ' definition.
                vbaModule.CodeModule.DeleteLines(1, vbaModule.CodeModule.CountOfLines)

                ReleaseObject(Macro)
            End If
        Next

        ' With one default sheet and two files imported, the order is file2, file1, default sheet,
        ' so index n_pestaña + 1 = 3 selects the default sheet.
        xlWorkSht = CType(xlWorkBk.Worksheets(n_pestaña + 1), Excel.Worksheet)
        xlWorkSht.Activate()
        ' Alerts are turned off so the delete does not stop on Excel's confirmation prompt.
        Macro = "sub MiMacro()" & vbCr &
                    "Application.DisplayAlerts = False" & vbCr &
                    "ActiveWindow.SelectedSheets.Delete" & vbCr &
                    "Application.DisplayAlerts = True" & vbCr &
                "end sub"

        vbaModule.CodeModule.AddFromString(Macro)
        xlApp.Run("MiMacro")

        Try
            ' Removing the module keeps VBA out of the workbook saved as .xlsx; any failure here
            ' is ignored.
            xlWorkBk.VBProject.VBComponents.Remove(CType(vbaModule, Microsoft.Vbe.Interop.VBComponent))
        Catch ex As Exception
        End Try
        vbaModule = Nothing

        xlWorkBk.SaveAs(IO.Path.Combine(ruta, nomFile & ".xlsx"))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            xlWorkBk.Close(False)
            xlApp.Quit()

            ReleaseObject(xlWorkBk)
            ReleaseObject(xlApp)
            Exit Sub
        End Try
        xlApp.ActiveWorkbook.Close()
        xlApp.Application.Quit()
        xlApp.Quit()

        ReleaseObject(xlApp)
        ReleaseObject(xlWorkBk)
        ReleaseObject(xlWorkSht)
        ReleaseObject(Macro)
        ReleaseObject(vbaModule)
        ReleaseObject(n_pestaña)
        'FIN del proceso de generacion de excel---------------------------
        Try
            ' Opens the saved file with the application associated with .xlsx.
            Process.Start(IO.Path.Combine(ruta, nomFile & ".xlsx"))
        Catch ex As Exception
            MsgBox("El libro se ha guardado en " & IO.Path.Combine(ruta, nomFile & ".xlsx") & ", pero no se ha podido abrir.")
        End Try
    End Sub

    'Zona de clases privadas----------------------------------------------
    Private Shared Sub ReleaseObject(ByVal obj As Object)
        ' For an argument that is not a COM object, ReleaseComObject throws and the Catch absorbs
        ' it; clearing obj changes only this ByVal parameter.
        Try
            Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            ' Collecting, waiting for finalizers and collecting again lets finalized runtime
            ' wrappers drop their COM references so the Excel process can end.
            GC.Collect()
            GC.WaitForPendingFinalizers()
            GC.Collect()
        End Try
    End Sub
End Class
End Namespace
