''' <summary>
''' Stand-in for SQL Server on this machine, not SQL Server itself. It speaks as much of TDS 7.x as
''' System.Data.SqlClient uses for claActBDCnt and hands every statement to a MariaDB server
''' through MySqlConnector, one MariaDB connection per client, in the database named at login.
''' Usage: SqlServerStandIn "MariaDB connection string" [port, 1433 by default]
''' </summary>
Module SqlServerStandIn
    Dim strMariaDB As String

    Sub Main(ByVal args() As String)
        strMariaDB = args(0)
        Dim lisTds As New TcpListener(IPAddress.Loopback, If(args.Length > 1, CInt(args(1)), 1433))
        lisTds.Start()
        Console.WriteLine("Listening on " & lisTds.LocalEndpoint.ToString)
        Do
            Dim cliTds As TcpClient = lisTds.AcceptTcpClient()
            cliTds.NoDelay = True
            Dim thrCliente As New Thread(Sub() Atender_Cliente(cliTds))
            thrCliente.IsBackground = True
            thrCliente.Start()
        Loop
    End Sub

    Private Sub Atender_Cliente(ByVal cliTds As TcpClient)
        Dim cnnMaria As MySqlConnection = Nothing
        Dim intPaquete As Integer = 4096
        Dim intTipo As Integer
        Try
            Dim stmTds As NetworkStream = cliTds.GetStream()
            Do
                Dim bytMensaje() As Byte = Leer_Mensaje(stmTds, intTipo)
                If bytMensaje Is Nothing Then Exit Do
                Dim rspTds As New BinaryWriter(New MemoryStream)
                Select Case intTipo
                    Case &H12 ' PRELOGIN: VERSION, ENCRYPTION = not supported, INSTOPT, MARS
                        rspTds.Write(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
                                                 16, 0, 0, 0, 0, 0, 2, 0, 0})
                    Case &H10 ' LOGIN7
                        intPaquete = BitConverter.ToInt32(bytMensaje, 8)
                        Dim csbMaria As New MySqlConnectionStringBuilder(strMariaDB)
                        csbMaria.Database = Encoding.Unicode.GetString(bytMensaje, BitConverter.ToUInt16(bytMensaje, 68),
                                                                       2 * BitConverter.ToUInt16(bytMensaje, 70))
                        cnnMaria = New MySqlConnection(csbMaria.ConnectionString)
                        Try
                            cnnMaria.Open()
                            Dim bytBase() As Byte = Encoding.Unicode.GetBytes(csbMaria.Database)
                            rspTds.Write(CByte(&HE3)) ' ENVCHANGE, type 1: database
                            rspTds.Write(CUShort(3 + bytBase.Length))
                            rspTds.Write(CByte(1))
                            rspTds.Write(CByte(csbMaria.Database.Length))
                            rspTds.Write(bytBase)
                            rspTds.Write(CByte(0))
                            Dim bytNombre() As Byte = Encoding.Unicode.GetBytes("SqlServerStandIn")
                            rspTds.Write(CByte(&HAD)) ' LOGINACK with the client's own TDS version
                            rspTds.Write(CUShort(10 + bytNombre.Length))
                            rspTds.Write(CByte(1))
                            rspTds.Write(New Byte() {bytMensaje(7), bytMensaje(6), bytMensaje(5), bytMensaje(4)})
                            rspTds.Write(CByte(bytNombre.Length \ 2))
                            rspTds.Write(bytNombre)
                            rspTds.Write(New Byte() {16, 0, 0, 0})
                            Escribir_Done(rspTds, 0, 0, 0)
                        Catch ex As MySqlException
                            Escribir_Error(rspTds, ex)
                        End Try
                    Case 1 ' SQL batch: ALL_HEADERS, then the text in UTF-16
                        Dim intEncabezados As Integer = BitConverter.ToInt32(bytMensaje, 0)
                        Ejecutar_Lote(cnnMaria, Encoding.Unicode.GetString(bytMensaje, intEncabezados, bytMensaje.Length - intEncabezados), rspTds)
                End Select
                Enviar_Respuesta(stmTds, intPaquete, CType(rspTds.BaseStream, MemoryStream).ToArray())
            Loop
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        Finally
            If cnnMaria IsNot Nothing Then cnnMaria.Dispose()
            cliTds.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reads packets up to the one marked end of message and returns their joined payload, or
    ''' Nothing when the client has gone.
    ''' </summary>
    Private Function Leer_Mensaje(ByVal stmTds As Stream, ByRef intTipo As Integer) As Byte()
        Dim mesMensaje As New MemoryStream
        Dim bytEncabezado(7) As Byte
        Do
            If Not Leer_Bytes(stmTds, bytEncabezado) Then Return Nothing
            intTipo = bytEncabezado(0)
            Dim bytDatos(bytEncabezado(2) * 256 + bytEncabezado(3) - 9) As Byte
            If Not Leer_Bytes(stmTds, bytDatos) Then Return Nothing
            mesMensaje.Write(bytDatos, 0, bytDatos.Length)
        Loop Until (bytEncabezado(1) And 1) = 1
        Return mesMensaje.ToArray()
    End Function

    Private Function Leer_Bytes(ByVal stmTds As Stream, ByVal bytDatos() As Byte) As Boolean
        Dim intLeidos As Integer = 0
        Do While intLeidos < bytDatos.Length
            Dim intN As Integer = stmTds.Read(bytDatos, intLeidos, bytDatos.Length - intLeidos)
            If intN = 0 Then Return False
            intLeidos += intN
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Sends a tabular result in packets no longer than the size the client asked for at login.
    ''' </summary>
    Private Sub Enviar_Respuesta(ByVal stmTds As Stream, ByVal intPaquete As Integer, ByVal bytDatos() As Byte)
        Dim intPos As Integer = 0
        Dim intNumero As Integer = 1
        Do
            Dim intLargo As Integer = Math.Min(intPaquete - 8, bytDatos.Length - intPos)
            Dim bytFin As Byte = If(intPos + intLargo = bytDatos.Length, CByte(1), CByte(0))
            stmTds.Write(New Byte() {4, bytFin, CByte((intLargo + 8) \ 256), CByte((intLargo + 8) Mod 256), 0, 0, CByte(intNumero Mod 256), 0}, 0, 8)
            stmTds.Write(bytDatos, intPos, intLargo)
            intPos += intLargo
            intNumero += 1
        Loop While intPos < bytDatos.Length
    End Sub

    ''' <summary>
    ''' Runs the batch on MariaDB. Each result with columns goes back as NVARCHAR columns and text
    ''' rows; a MariaDB error goes back as an ERROR token, which makes SqlClient throw.
    ''' </summary>
    Private Sub Ejecutar_Lote(ByVal cnnMaria As MySqlConnection, ByVal strSql As String, ByVal rspTds As BinaryWriter)
        Try
            Using cmdMaria As New MySqlCommand(Traducir_Sql(strSql), cnnMaria)
                Using darMaria As MySqlDataReader = cmdMaria.ExecuteReader()
                    Do
                        If darMaria.FieldCount > 0 Then
                            rspTds.Write(CByte(&H81)) ' COLMETADATA
                            rspTds.Write(CUShort(darMaria.FieldCount))
                            For intCol As Integer = 0 To darMaria.FieldCount - 1
                                rspTds.Write(0) ' user type
                                rspTds.Write(CUShort(1)) ' nullable
                                rspTds.Write(New Byte() {&HE7, &H40, &H1F, 9, 4, &HD0, 0, &H34}) ' NVARCHAR(4000), Latin1 CI AS
                                rspTds.Write(CByte(darMaria.GetName(intCol).Length))
                                rspTds.Write(Encoding.Unicode.GetBytes(darMaria.GetName(intCol)))
                            Next
                            Dim lngFilas As Long = 0
                            Do While darMaria.Read()
                                rspTds.Write(CByte(&HD1)) ' ROW
                                For intCol As Integer = 0 To darMaria.FieldCount - 1
                                    If darMaria.IsDBNull(intCol) Then
                                        rspTds.Write(CUShort(&HFFFF))
                                    Else
                                        Dim bytValor() As Byte = Encoding.Unicode.GetBytes(Convert.ToString(darMaria.GetValue(intCol), Globalization.CultureInfo.InvariantCulture))
                                        rspTds.Write(CUShort(bytValor.Length))
                                        rspTds.Write(bytValor)
                                    End If
                                Next
                                lngFilas += 1
                            Loop
                            Escribir_Done(rspTds, &H11, &HC1, lngFilas)
                        End If
                    Loop While darMaria.NextResult()
                    Escribir_Done(rspTds, If(darMaria.RecordsAffected >= 0, &H10, 0), 0, Math.Max(darMaria.RecordsAffected, 0))
                End Using
            End Using
        Catch ex As MySqlException
            Escribir_Error(rspTds, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites only what claActBDCnt sends that MariaDB reads otherwise.
    ''' </summary>
    Private Function Traducir_Sql(ByVal strSql As String) As String
        strSql = Regex.Replace(strSql, "\bTOP 100 PERCENT\s+", "", RegexOptions.IgnoreCase)
        strSql = Regex.Replace(strSql, "^(\s*ALTER\s+TABLE\s+\w+\s+)ALTER\s+COLUMN\b", "$1MODIFY", RegexOptions.IgnoreCase)
        Return Regex.Replace(strSql, "\b([A-Za-z_]\w*\.[A-Za-z_]\w*)\s*\+\s*([A-Za-z_]\w*\.[A-Za-z_]\w*)", "CONCAT($1, $2)")
    End Function

    ''' <summary>
    ''' DONE with its status bits (1 more, 2 error, &amp;H10 count) and &amp;HC1 as the command for a SELECT.
    ''' </summary>
    Private Sub Escribir_Done(ByVal rspTds As BinaryWriter, ByVal intEstado As Integer, ByVal intComando As Integer, ByVal lngFilas As Long)
        rspTds.Write(CByte(&HFD))
        rspTds.Write(CUShort(intEstado))
        rspTds.Write(CUShort(intComando))
        rspTds.Write(lngFilas)
    End Sub

    Private Sub Escribir_Error(ByVal rspTds As BinaryWriter, ByVal ex As MySqlException)
        Dim bytMensaje() As Byte = Encoding.Unicode.GetBytes(ex.Message)
        rspTds.Write(CByte(&HAA)) ' ERROR: number, state, class 16, message, no server or procedure, line 1
        rspTds.Write(CUShort(14 + bytMensaje.Length))
        rspTds.Write(ex.Number)
        rspTds.Write(New Byte() {1, 16})
        rspTds.Write(CUShort(ex.Message.Length))
        rspTds.Write(bytMensaje)
        rspTds.Write(New Byte() {0, 0})
        rspTds.Write(1)
        Escribir_Done(rspTds, 2, 0, 0)
    End Sub
End Module
