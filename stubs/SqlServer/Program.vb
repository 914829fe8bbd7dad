' Stand-in for SQL Server, for machines where SQL Server can't be had: it is not SQL Server.
' It listens on 127.0.0.1, speaks the TDS that System.Data.SqlClient speaks (prelogin without
' encryption, login, SQL batches, RPC calls) and hands every statement on to PostgreSQL through
' Npgsql, after mapping the little T-SQL that SILavEvbeBex and src/Lavadero.sql use. A database
' named at login that PostgreSQL lacks is made there from the script given on the command line.
' Use: SqlServer <script.sql> <port> "<Npgsql connection string, without Database>"
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports NpgsqlTypes

Module Program
    Public Script, PgBase As String
    Public ReadOnly Creando As New Object

    Sub Main(args As String())
        Script = args(0)
        PgBase = args(2)
        Dim escucha As New TcpListener(IPAddress.Loopback, CInt(args(1)))
        escucha.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1," & args(1))
        Do
            Dim cliente = escucha.AcceptTcpClient()
            Dim hilo As New Thread(Sub() Atender(cliente)) With {.IsBackground = True}
            hilo.Start()
        Loop
    End Sub

    Private Sub Atender(cliente As TcpClient)
        Using sesion As New Sesion(cliente.GetStream())
            Try
                sesion.Correr()
            Catch ex As IOException
                ' The client closed the connection.
            End Try
        End Using
        cliente.Close()
    End Sub
End Module

Class Sesion
    Implements IDisposable

    Private Const DoneMore As UShort = &H1, DoneError As UShort = &H2, DoneCount As UShort = &H10
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private ReadOnly Red As Stream
    Private Pg As NpgsqlConnection

    Public Sub New(red As Stream)
        Me.Red = red
    End Sub

    Public Sub Correr()
        Do
            Dim tipo As Byte
            Dim datos = LeerMensaje(tipo)
            Dim salida As New MemoryStream
            Dim w As New BinaryWriter(salida, Encoding.Unicode)
            Try
                Select Case tipo
                    Case &H12 ' PRELOGIN: version 15.0, no encryption, no MARS
                        w.Write(New Byte() {0, 0, 26, 0, 6, 1, 0, 32, 0, 1, 2, 0, 33, 0, 1, 3, 0, 34, 0, 4, 4, 0, 38, 0, 1, &HFF,
                                            15, 0, 7, &HD0, 0, 0, 2, 0, 0, 0, 0, 0, 0})
                    Case &H10 : Login(datos, w)
                    Case &H1 ' SQL batch, after its ALL_HEADERS
                        Dim salto = BitConverter.ToInt32(datos, 0)
                        Ejecutar(Pg, Encoding.Unicode.GetString(datos, salto, datos.Length - salto), New List(Of NpgsqlParameter), w, &HFD)
                        Done(w, &HFD, 0, 0)
                    Case &H3 : Rpc(datos, w)
                    Case &H6 : Done(w, &HFD, &H20, 0) ' attention
                    Case Else : Throw New IOException("TDS message " & tipo & " is not served")
                End Select
            Catch ex As Exception When TypeOf ex IsNot IOException
                ' Sent as SQL Server sends an error, so that the client raises a SqlException.
                salida.SetLength(0)
                Errores(w, If(TryCast(ex, PostgresException)?.MessageText, ex.Message))
                Done(w, &HFD, DoneError, 0)
            End Try
            Enviar(salida.ToArray())
        Loop
    End Sub

    Private Function LeerMensaje(ByRef tipo As Byte) As Byte()
        Dim datos As New MemoryStream
        Dim cabecera(7) As Byte
        Do
            If Red.Read(cabecera, 0, 1) = 0 Then Throw New IOException("closed")
            Red.ReadExactly(cabecera, 1, 7)
            tipo = cabecera(0)
            Dim cuerpo(cabecera(2) * 256 + cabecera(3) - 9) As Byte
            Red.ReadExactly(cuerpo)
            datos.Write(cuerpo)
        Loop Until (cabecera(1) And 1) = 1
        Return datos.ToArray()
    End Function

    Private Sub Enviar(datos As Byte())
        Dim pos = 0, paquete As Byte = 1
        Do
            Dim n = Math.Min(4088, datos.Length - pos)
            Dim ultimo = pos + n = datos.Length
            Red.Write(New Byte() {4, If(ultimo, 1, 0), CByte((n + 8) >> 8), CByte((n + 8) And 255), 0, 0, paquete, 0})
            Red.Write(datos, pos, n)
            pos += n
            paquete = CByte((paquete + 1) And 255)
            If ultimo Then Exit Do
        Loop
    End Sub

    Private Sub Login(datos As Byte(), w As BinaryWriter)
        ' Any login is accepted because the user name and password are never read. SQL Server, by
        ' contrast, refuses a login it cannot authenticate.
        Dim baseDatos = Encoding.Unicode.GetString(datos, BitConverter.ToUInt16(datos, 68), 2 * BitConverter.ToUInt16(datos, 70))
        Pg = Abrir(baseDatos)
        Token(w, &HAD, Sub(t)
                           t.Write(CByte(1))
                           t.Write(New Byte() {&H74, 0, 0, 4}) ' TDS 7.4
                           BVarchar(t, "Microsoft SQL Server")
                           t.Write(New Byte() {15, 0, 7, &HD0})
                       End Sub)
        Token(w, &HE3, Sub(t)
                           t.Write(CByte(1))
                           BVarchar(t, baseDatos)
                           BVarchar(t, "master")
                       End Sub)
        Token(w, &HE3, Sub(t)
                           t.Write(New Byte() {7, 5})
                           t.Write(Collation)
                           t.Write(CByte(0))
                       End Sub)
        Done(w, &HFD, 0, 0)
    End Sub

    ''' <summary>
    ''' Opens the PostgreSQL database of that name, making it from the script when it is missing.
    ''' </summary>
    Private Shared Function Abrir(baseDatos As String) As NpgsqlConnection
        baseDatos = baseDatos.ToLowerInvariant()
        If Not Regex.IsMatch(baseDatos, "^\w+$") Then Throw New ArgumentException("Cannot open database """ & baseDatos & """.")
        SyncLock Creando
            Dim nueva = False
            Using admin As New NpgsqlConnection(PgBase & ";Database=postgres")
                admin.Open()
                Using c As New NpgsqlCommand("SELECT 1 FROM pg_database WHERE datname = @n", admin)
                    c.Parameters.AddWithValue("n", baseDatos)
                    If c.ExecuteScalar() Is Nothing Then
                        c.CommandText = "CREATE DATABASE """ & baseDatos & """"
                        c.ExecuteNonQuery()
                        nueva = True
                    End If
                End Using
            End Using
            Dim pg As New NpgsqlConnection(PgBase & ";Database=" & baseDatos)
            pg.Open()
            If nueva Then
                ' T-SQL joins strings with +. The table keeps the procedures that the script creates.
                Using c As New NpgsqlCommand("CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);
                        CREATE TABLE _procedimientos (nombre text PRIMARY KEY, cuerpo text)", pg)
                    c.ExecuteNonQuery()
                End Using
                For Each lote In Regex.Split(File.ReadAllText(Script), "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                    If lote.Trim() <> "" Then Ejecutar(pg, lote, New List(Of NpgsqlParameter), New BinaryWriter(Stream.Null), &HFD)
                Next
            End If
            Return pg
        End SyncLock
    End Function

    Private Sub Rpc(datos As Byte(), w As BinaryWriter)
        Dim r As New BinaryReader(New MemoryStream(datos), Encoding.Unicode)
        r.BaseStream.Position = r.ReadInt32()
        Dim largo = r.ReadUInt16()
        Dim nombre = If(largo = &HFFFF, "#" & r.ReadUInt16(), New String(r.ReadChars(largo)))
        r.ReadUInt16()
        Dim parametros As New List(Of NpgsqlParameter)
        While r.BaseStream.Position < datos.Length
            Dim nombreParametro = New String(r.ReadChars(r.ReadByte()))
            r.ReadByte()
            parametros.Add(LeerParametro(r, nombreParametro.TrimStart("@"c)))
        End While
        nombre = Regex.Replace(nombre, "^(\[?dbo\]?\.)?\[?|\]$", "", RegexOptions.IgnoreCase).ToLowerInvariant()
        ' The first two parameters of sp_executesql, the statement and its declaration list, are
        ' set aside. The declared types are never read, whereas SQL Server applies them.
        If nombre = "#10" OrElse nombre = "sp_executesql" Then
            Dim sentencia = CStr(parametros(0).Value)
            Ejecutar(Pg, sentencia, parametros.GetRange(2, parametros.Count - 2), w, &HFF)
        Else
            Using c As New NpgsqlCommand("SELECT cuerpo FROM _procedimientos WHERE nombre = @n", Pg)
                c.Parameters.AddWithValue("n", nombre)
                Dim cuerpo = c.ExecuteScalar()
                If cuerpo Is Nothing Then Throw New ArgumentException("Could not find stored procedure '" & nombre & "'.")
                Ejecutar(Pg, CStr(cuerpo), parametros, w, &HFF)
            End Using
        End If
        ' The return status is always 0, whereas SQL Server returns the value that a procedure
        ' gives with RETURN.
        w.Write(CByte(&H79))
        w.Write(0)
        Done(w, &HFE, 0, 0)
    End Sub

    ''' <summary>
    ''' Reads one RPC parameter of the types that SqlClient sends for this program's values:
    ''' INTN, FLTN, DATETIMN, DATEN and NVARCHAR.
    ''' </summary>
    Private Shared Function LeerParametro(r As BinaryReader, nombre As String) As NpgsqlParameter
        Dim p As New NpgsqlParameter With {.ParameterName = nombre, .Value = DBNull.Value}
        Dim tipo = r.ReadByte()
        Select Case tipo
            Case &H26, &H6D, &H6F ' INTN, FLTN, DATETIMN
                r.ReadByte()
                Dim b = r.ReadBytes(r.ReadByte())
                If b.Length = 0 Then Return p
                Select Case tipo
                    Case &H26 : p.Value = If(b.Length = 8, BitConverter.ToInt64(b), BitConverter.ToInt32(b))
                    Case &H6D : p.Value = BitConverter.ToDouble(b)
                    Case Else : p.Value = New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) * 10 / 3.0))
                End Select
            Case &H28 ' DATEN
                Dim b = r.ReadBytes(r.ReadByte())
                If b.Length = 0 Then Return p
                p.NpgsqlDbType = NpgsqlDbType.Date
                p.Value = New DateTime(1, 1, 1).AddDays(b(0) Or CInt(b(1)) << 8 Or CInt(b(2)) << 16)
            Case &HE7 ' NVARCHAR
                r.ReadBytes(7)
                Dim n = r.ReadUInt16()
                If n = UShort.MaxValue Then Return p
                ' Unknown lets PostgreSQL type the string from where it stands, as SQL Server
                ' converts a string to the date or number that it is compared with.
                p.NpgsqlDbType = NpgsqlDbType.Unknown
                p.Value = Encoding.Unicode.GetString(r.ReadBytes(n))
            Case Else
                Throw New NotSupportedException("TDS type " & tipo & " is not served")
        End Select
        Return p
    End Function

    ''' <summary>
    ''' Runs the statements on PostgreSQL and writes their results as TDS tokens, each result
    ''' ending in the token fin (DONE in a batch, DONEINPROC in a call).
    ''' </summary>
    Private Shared Sub Ejecutar(pg As NpgsqlConnection, sql As String, parametros As List(Of NpgsqlParameter), w As BinaryWriter, fin As Byte)
        ' Procedures are stored as text, and their bodies are later run as PostgreSQL statements
        ' with the call's parameters. The parameter list after the name is discarded, so the types
        ' and defaults declared there do not apply as they would in SQL Server.
        Dim procedimiento = Regex.Match(sql, "^(\s|--[^\n]*)*CREATE\s+PROC(EDURE)?\s+(\[?dbo\]?\.)?\[?(\w+)\]?.*?\bAS\b(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If procedimiento.Success Then
            sql = "INSERT INTO _procedimientos (nombre, cuerpo) VALUES (@nombre, @cuerpo)"
            parametros = New List(Of NpgsqlParameter) From {
                New NpgsqlParameter("nombre", procedimiento.Groups(4).Value.ToLowerInvariant()),
                New NpgsqlParameter("cuerpo", procedimiento.Groups(5).Value)}
        End If
        ' Below, the length of VARCHAR(n) is dropped, so a string longer than n is stored whole.
        ' SQL Server instead raises a truncation error.
        sql = Regex.Replace(sql, "\[([^\]]+)\]", Function(m) """" & m.Groups(1).Value.ToLowerInvariant() & """")
        sql = Regex.Replace(sql, "\bIDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)", "GENERATED BY DEFAULT AS IDENTITY", RegexOptions.IgnoreCase)
        ' bpchar compares strings ignoring trailing spaces, as SQL Server does.
        sql = Regex.Replace(sql, "\bN?VARCHAR\s*\(\s*(\d+|MAX)\s*\)", "BPCHAR", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "\bDATETIME\b", "TIMESTAMP", RegexOptions.IgnoreCase)
        ' lastval() gives the last value of any sequence used in the session, including one
        ' advanced by a trigger. SCOPE_IDENTITY, by contrast, is limited to the current scope.
        sql = Regex.Replace(sql, "\bSCOPE_IDENTITY\s*\(\s*\)", "lastval()", RegexOptions.IgnoreCase)
        Using c As New NpgsqlCommand(sql, pg)
            c.Parameters.AddRange(parametros.ToArray())
            Using lector = c.ExecuteReader()
                Do
                    If lector.FieldCount > 0 Then
                        Dim tipos = Columnas(w, lector)
                        Dim filas = 0
                        While lector.Read()
                            Fila(w, lector, tipos)
                            filas += 1
                        End While
                        Done(w, fin, DoneMore Or DoneCount, filas)
                    End If
                Loop While lector.NextResult()
                If lector.RecordsAffected >= 0 Then Done(w, fin, DoneMore Or DoneCount, lector.RecordsAffected)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Writes COLMETADATA and returns each column's TDS type: INTN, FLTN, DATETIMN (dates
    ''' too, which SqlClient reads as DateTime all the same) or NVARCHAR.
    ''' </summary>
    Private Shared Function Columnas(w As BinaryWriter, lector As NpgsqlDataReader) As Byte()
        Dim tipos(lector.FieldCount - 1) As Byte
        w.Write(CByte(&H81))
        w.Write(CUShort(lector.FieldCount))
        For i = 0 To lector.FieldCount - 1
            w.Write(0)
            w.Write(CUShort(1))
            Dim clr = lector.GetFieldType(i)
            If clr Is GetType(Integer) OrElse clr Is GetType(Long) Then
                tipos(i) = &H26
                w.Write(New Byte() {&H26, If(clr Is GetType(Long), 8, 4)})
            ElseIf clr Is GetType(Double) Then
                tipos(i) = &H6D
                w.Write(New Byte() {&H6D, 8})
            ElseIf clr Is GetType(DateTime) OrElse clr Is GetType(DateOnly) Then
                tipos(i) = &H6F
                w.Write(New Byte() {&H6F, 8})
            Else
                tipos(i) = &HE7
                w.Write(CByte(&HE7))
                ' Every text column is described as NVARCHAR(8000), and Fila cuts its value at
                ' 8000 bytes (4000 characters). SQL Server sends a longer NVARCHAR(MAX) value
                ' whole.
                w.Write(CUShort(8000))
                w.Write(Collation)
            End If
            BVarchar(w, lector.GetName(i))
        Next
        Return tipos
    End Function

    Private Shared Sub Fila(w As BinaryWriter, lector As NpgsqlDataReader, tipos As Byte())
        w.Write(CByte(&HD1))
        For i = 0 To tipos.Length - 1
            If lector.IsDBNull(i) Then
                If tipos(i) = &HE7 Then w.Write(UShort.MaxValue) Else w.Write(CByte(0))
                Continue For
            End If
            Dim valor = lector.GetValue(i)
            Select Case tipos(i)
                Case &H26
                    If TypeOf valor Is Long Then
                        w.Write(CByte(8))
                        w.Write(CLng(valor))
                    Else
                        w.Write(CByte(4))
                        w.Write(CInt(valor))
                    End If
                Case &H6D
                    w.Write(CByte(8))
                    w.Write(CDbl(valor))
                Case &H6F
                    Dim fecha = If(TypeOf valor Is DateOnly, CType(valor, DateOnly).ToDateTime(TimeOnly.MinValue), CDate(valor))
                    w.Write(CByte(8))
                    w.Write(fecha.Date.Subtract(New DateTime(1900, 1, 1)).Days)
                    w.Write(CUInt(Math.Round(fecha.TimeOfDay.TotalMilliseconds * 0.3)))
                Case Else
                    Dim texto = Encoding.Unicode.GetBytes(Convert.ToString(valor))
                    w.Write(CUShort(Math.Min(texto.Length, 8000)))
                    w.Write(texto, 0, Math.Min(texto.Length, 8000))
            End Select
        Next
    End Sub

    Private Shared Sub Token(w As BinaryWriter, tipo As Byte, escribir As Action(Of BinaryWriter))
        Dim cuerpo As New MemoryStream
        escribir(New BinaryWriter(cuerpo, Encoding.Unicode))
        w.Write(tipo)
        w.Write(CUShort(cuerpo.Length))
        w.Write(cuerpo.ToArray())
    End Sub

    Private Shared Sub BVarchar(w As BinaryWriter, texto As String)
        w.Write(CByte(texto.Length))
        w.Write(texto.ToCharArray())
    End Sub

    Private Shared Sub Errores(w As BinaryWriter, mensaje As String)
        Token(w, &HAA, Sub(t)
                           ' Every failure is sent with error number 50000, severity 16 and state
                           ' 1, so SqlException.Number is always 50000 here. SQL Server would send
                           ' the number of the actual error.
                           t.Write(50000)
                           t.Write(New Byte() {1, 16})
                           t.Write(CUShort(mensaje.Length))
                           t.Write(mensaje.ToCharArray())
                           BVarchar(t, "")
                           BVarchar(t, "")
                           t.Write(1)
                       End Sub)
    End Sub

    Private Shared Sub Done(w As BinaryWriter, token As Byte, estado As UShort, filas As Long)
        w.Write(token)
        w.Write(estado)
        w.Write(CUShort(0))
        w.Write(filas)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Pg?.Dispose()
    End Sub
End Class
