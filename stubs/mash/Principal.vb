' mash.exe: SUSTITUTO DEL MOTOR DE CÁLCULO MASH.
' Stands in for the MASH calculation engine, which is not in this repository and cannot be had.
' Este programa está en lugar del motor de cálculo MASH, que no está en este repositorio y no se
' puede conseguir. Hace el cálculo real a partir de los archivos de entrada que escriben las
' pantallas (ver ENGINE.md): nada de resultados enlatados. Se ejecuta sin argumentos en la carpeta de
' trabajo; la primera línea de mash.dat elige el paso (01, 2M, 2A, 3M, 3A, 04, 05). Ante un paso
' desconocido o una entrada que falta escribe mash.err con el mensaje y termina con código 1.
Imports System.Globalization
Imports System.IO
Imports System.Text

''' <summary>Error con mensaje para el usuario; se escribe tal cual en mash.err.</summary>
Public Class ErrorMash
    Inherits Exception
    Public Sub New(ByVal mensaje As String)
        MyBase.New(mensaje)
    End Sub
End Class

''' <summary>Serie de varias estaciones: Q(estación)(paso). Meses es Nothing en las anuales.</summary>
Public Class Serie
    Public Nombres() As String
    Public Anios() As Integer
    Public Meses() As Integer
    Public Q()() As Double
    Public ReadOnly Property N As Integer
        Get
            Return Q.Length
        End Get
    End Property
    ''' <summary>Índice (0 = octubre) del mes del primer paso; 0 en series anuales.</summary>
    Public ReadOnly Property Mes0 As Integer
        Get
            Return If(Meses Is Nothing, 0, IndiceMes(Meses(0)))
        End Get
    End Property
End Class

''' <summary>Funciones de normalización por estación y mes (una sola columna en las anuales).</summary>
Public Class ParamNorm
    Public Cod(,) As Integer
    Public A(,) As Double
    Public B(,) As Double
End Class

Public Module Principal
    Public ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Public ReadOnly MesesTxt() As String = {"OCT", "NOV", "DIC", "ENE", "FEB", "MAR", "ABR", "MAY", "JUN", "JUL", "AGO", "SEP"}

    Public Function Main() As Integer
        Try
            If File.Exists("mash.err") Then File.Delete("mash.err")
            Dim dat = Leer("mash.dat")
            Dim paso As String = If(dat.Count > 0, dat(0).Trim().ToUpperInvariant(), "")
            Select Case paso
                Case "01" : Paso01()
                Case "2M" : Paso2(True)
                Case "2A" : Paso2(False)
                Case "3M" : Paso3(True)
                Case "3A" : Paso3(False)
                Case "04" : Paso04()
                Case "05" : Paso05()
                Case Else : Throw New ErrorMash("Paso de cálculo desconocido en mash.dat: '" & paso & "'.")
            End Select
            Return 0
        Catch ex As Exception
            Dim msg As String = If(TypeOf ex Is ErrorMash, ex.Message, "Error en el cálculo: " & ex.Message)
            Try
                File.WriteAllBytes("mash.err", Encoding.Default.GetBytes(msg & vbCrLf))
            Catch
            End Try
            Console.Error.WriteLine(msg)
            Return 1
        End Try
    End Function

    '--------------------------------------------------------------------- lectura y escritura
    ''' <summary>Lee un archivo de la carpeta actual (sin distinguir mayúsculas en el nombre), acepta
    ''' CRLF o LF y quita las líneas vacías del final.</summary>
    Public Function Leer(ByVal nombre As String) As List(Of String)
        Dim ruta As String = nombre
        If Not File.Exists(ruta) Then
            ruta = Nothing
            For Each arch In Directory.GetFiles(".")
                If String.Equals(Path.GetFileName(arch), nombre, StringComparison.OrdinalIgnoreCase) Then ruta = arch
            Next
            If ruta Is Nothing Then Throw New ErrorMash("No se encuentra el archivo de entrada " & nombre & ".")
        End If
        Dim L As New List(Of String)
        Try
            For Each lin In File.ReadAllText(ruta, Encoding.Default).Split(ChrW(10))
                L.Add(lin.TrimEnd(ChrW(13)))
            Next
        Catch ex As Exception
            Throw New ErrorMash("No se puede leer el archivo " & nombre & ": " & ex.Message)
        End Try
        While L.Count > 0 AndAlso L(L.Count - 1).Trim() = ""
            L.RemoveAt(L.Count - 1)
        End While
        Return L
    End Function

    ''' <summary>Escribe las líneas con CRLF (también al final), en Encoding.Default y sin BOM.</summary>
    Public Sub Escribir(ByVal nombre As String, ByVal L As List(Of String))
        File.WriteAllBytes(nombre, Encoding.Default.GetBytes(String.Join(vbCrLf, L) & vbCrLf))
    End Sub

    Public Function F(ByVal x As Double) As String
        Return x.ToString("0.0000", Inv)
    End Function

    ''' <summary>Une valores con tabuladores, tras una etiqueta.</summary>
    Public Function Fila(ByVal etiqueta As String, ByVal v As IEnumerable(Of Double)) As String
        Return etiqueta & String.Concat(v.Select(Function(x) vbTab & F(x)))
    End Function

    Public Function Num(ByVal s As String) As Double
        Dim x As Double
        If s Is Nothing OrElse Not Double.TryParse(s.Trim().Trim(""""c).Replace(","c, "."c), NumberStyles.Float, Inv, x) Then
            Throw New ErrorMash("Valor numérico no válido: '" & s & "'.")
        End If
        Return x
    End Function

    ''' <summary>Campos numéricos de una línea separados por tabuladores o espacios.</summary>
    Public Function Numeros(ByVal lin As String) As Double()
        Return lin.Split(New Char() {ControlChars.Tab, " "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(c) Num(c)).ToArray()
    End Function

    ''' <summary>Campos de una línea separados por tabuladores, sin comillas ni comas finales.</summary>
    Public Function Campos(ByVal lin As String) As String()
        Return lin.Split(ControlChars.Tab).Select(Function(c) c.Trim().TrimEnd(","c).Trim(""""c)).ToArray()
    End Function

    ''' <summary>Primera línea desde 'desde' que empieza por el texto dado.</summary>
    Public Function Buscar(ByVal L As List(Of String), ByVal inicio As String, Optional ByVal desde As Integer = 0) As Integer
        For i = desde To L.Count - 1
            If L(i).TrimStart().StartsWith(inicio, StringComparison.Ordinal) Then Return i
        Next
        Throw New ErrorMash("Falta la sección '" & inicio & "' en los datos de entrada.")
    End Function

    ''' <summary>Primera línea desde 'desde' que es exactamente el texto dado.</summary>
    Public Function BuscarExacta(ByVal L As List(Of String), ByVal texto As String, ByVal desde As Integer) As Integer
        For i = desde To L.Count - 1
            If L(i).Trim() = texto Then Return i
        Next
        Throw New ErrorMash("Falta la sección '" & texto & "' en los datos de entrada.")
    End Function

    ''' <summary>Valor de la línea que sigue a la cabecera dada.</summary>
    Public Function Valor(ByVal L As List(Of String), ByVal cabecera As String, Optional ByVal desde As Integer = 0) As String
        Dim i = Buscar(L, cabecera, desde)
        If i + 1 >= L.Count Then Throw New ErrorMash("Falta el valor de '" & cabecera & "'.")
        Return L(i + 1).Trim()
    End Function

    ''' <summary>Índice en el año hidrológico (0 = octubre ... 11 = septiembre) del mes 1..12.</summary>
    Public Function IndiceMes(ByVal mes As Integer) As Integer
        Return (mes + 2) Mod 12
    End Function

    ''' <summary>Lee una serie: línea lineaN con el número de estaciones, la siguiente con los nombres
    ''' (a partir del campo saltoNombres) y después filas de colsFecha fechas y n valores.</summary>
    Public Function LeerSerie(ByVal nombre As String, ByVal lineaN As Integer, ByVal colsFecha As Integer, ByVal saltoNombres As Integer) As Serie
        Dim L = Leer(nombre)
        If L.Count < lineaN + 3 Then Throw New ErrorMash("El archivo " & nombre & " no tiene datos.")
        Dim n = CInt(Num(L(lineaN)))
        Dim cab = Campos(L(lineaN + 1))
        Dim s As New Serie With {.Nombres = New String(n - 1) {}}
        For i = 0 To n - 1
            s.Nombres(i) = If(saltoNombres + i < cab.Length AndAlso cab(saltoNombres + i) <> "", cab(saltoNombres + i), "E" & (i + 1))
        Next
        Dim filas As New List(Of Double())
        For i = lineaN + 2 To L.Count - 1
            If L(i).Trim() = "" Then Continue For
            Dim v = Numeros(L(i))
            If v.Length < colsFecha + n Then Throw New ErrorMash("Línea " & i & " de " & nombre & " incompleta.")
            filas.Add(v)
        Next
        If filas.Count = 0 Then Throw New ErrorMash("El archivo " & nombre & " no tiene datos.")
        s.Anios = filas.Select(Function(v) CInt(v(0))).ToArray()
        If colsFecha = 2 Then s.Meses = filas.Select(Function(v) CInt(v(1))).ToArray()
        s.Q = Enumerable.Range(0, n).Select(Function(j) filas.Select(Function(v) v(colsFecha + j)).ToArray()).ToArray()
        Return s
    End Function

    ''' <summary>Escribe una serie: título, número de estaciones, nombres y filas con sus fechas.</summary>
    Public Sub EscribirSerie(ByVal nombre As String, ByVal titulo As String, ByVal s As Serie)
        Dim L As New List(Of String) From {titulo, CStr(s.N), String.Join(vbTab, s.Nombres.Select(Function(x) """" & x & """"))}
        For t = 0 To s.Q(0).Length - 1
            Dim fecha = s.Anios(t) & If(s.Meses Is Nothing, "", vbTab & s.Meses(t))
            L.Add(Fila(fecha, s.Q.Select(Function(q) q(t))))
        Next
        Escribir(nombre, L)
    End Sub

    ''' <summary>Umbrales.dat: línea 1 el número, valores desde la línea 3.</summary>
    Public Function LeerUmbrales(ByVal nombre As String) As Double()
        Dim L = Leer(nombre)
        Dim n = If(L.Count > 1, CInt(Num(L(1))), 0)
        If L.Count < 3 + n Then Throw New ErrorMash("Faltan umbrales en " & nombre & ".")
        Return Enumerable.Range(3, n).Select(Function(i) Num(L(i))).ToArray()
    End Function

    '--------------------------------------------------------------------- normalización
    ''' <summary>Lee Normalim.dat (mensual, 12 columnas) o Normalia.dat (anual, 1 columna) desde la
    ''' línea 'desde' de L, para n estaciones.</summary>
    Public Function LeerNormalizacion(ByVal L As List(Of String), ByVal desde As Integer, ByVal n As Integer, ByVal mensual As Boolean) As ParamNorm
        Dim nm = If(mensual, 12, 1)
        Dim p As New ParamNorm With {.Cod = New Integer(n - 1, nm - 1) {}, .A = New Double(n - 1, nm - 1) {}, .B = New Double(n - 1, nm - 1) {}}
        Dim iFn, iA, iB As Integer
        If mensual Then
            iFn = Buscar(L, "ESTACIÓN" & vbTab & "FN.OCT", desde)
            iA = BuscarExacta(L, "a", iFn) + 1
            iB = BuscarExacta(L, "b", iA) + 1
        Else
            iFn = Buscar(L, "ESTACIÓN" & vbTab & "FUN.NORM", desde)
            iA = Buscar(L, "ESTACIÓN" & vbTab & "a" & vbTab & "b", iFn)
        End If
        For i = 0 To n - 1
            If iFn + 1 + i >= L.Count OrElse iA + 1 + i >= L.Count Then Throw New ErrorMash("Faltan funciones de normalización.")
            Dim c = Campos(L(iFn + 1 + i)), a = Campos(L(iA + 1 + i))
            Dim b = If(mensual, Campos(L(iB + 1 + i)), Nothing)
            For m = 0 To nm - 1
                If m + 1 >= c.Length Then Throw New ErrorMash("Faltan funciones de normalización de la estación " & (i + 1) & ".")
                p.Cod(i, m) = CInt(Num(c(m + 1)))
                If mensual Then
                    p.A(i, m) = Num(a(m + 1)) : p.B(i, m) = Num(b(m + 1))
                Else
                    p.A(i, m) = Num(a(1)) : p.B(i, m) = Num(a(2))
                End If
                If p.Cod(i, m) < 1 Or p.Cod(i, m) > 5 Then Throw New ErrorMash("Función de normalización desconocida: " & p.Cod(i, m) & ".")
                If p.Cod(i, m) = 4 And p.B(i, m) = 0 Then Throw New ErrorMash("El parámetro b de (Q-a)^b no puede ser 0.")
            Next
        Next
        Return p
    End Function

    Public Function Normalizar(ByVal q As Double, ByVal p As ParamNorm, ByVal i As Integer, ByVal m As Integer) As Double
        Select Case p.Cod(i, m)
            Case 1 : Return Math.Sqrt(Math.Max(q, 0))
            Case 2 : Return Math.Log(Math.Max(q, 0) + 1)
            Case 3 : Return Math.Log(Math.Log(Math.Max(q, 0) + 1) + 1)
            Case 4 : Return If(q - p.A(i, m) <= 0, 0, Math.Pow(q - p.A(i, m), p.B(i, m)))
            Case Else : Return q
        End Select
    End Function

    ''' <summary>Inversa de la normalización; un X negativo da un caudal negativo.</summary>
    Public Function Desnormalizar(ByVal x As Double, ByVal p As ParamNorm, ByVal i As Integer, ByVal m As Integer) As Double
        Select Case p.Cod(i, m)
            Case 1 : Return Math.Sign(x) * x * x
            Case 2 : Return Math.Exp(x) - 1
            Case 3 : Return Math.Exp(Math.Exp(x) - 1) - 1
            Case 4 : Return p.A(i, m) + Math.Sign(x) * Math.Pow(Math.Abs(x), 1 / p.B(i, m))
            Case Else : Return x
        End Select
    End Function
End Module
