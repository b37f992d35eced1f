''' <summary>
''' Each test makes its own MariaDB database from src/BDCnt.sql through MySqlConnector, and
''' claActBDCnt reaches it through the SQL Server stand-in on 127.0.0.1 (stubs/sqlserver start).
''' </summary>
Module BaseDePrueba
    Const strMariaDB As String = "Server=127.0.0.1;Port=3307;User ID=root;Database="

    Function Crear_Base(ByVal strVector As String) As String
        Dim strBase As String = "prueba_" & Guid.NewGuid().ToString("N")
        Ejecutar("", "CREATE DATABASE " & strBase)
        Ejecutar(strBase, File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BDCnt.sql")))
        Ejecutar(strBase, "UPDATE CntVersion SET CntVersion_Vector = @p0", strVector)
        Return strBase
    End Function

    ''' <summary>
    ''' Runs strSql with objValores as @p0, @p1, ... and returns the first column of its first row.
    ''' </summary>
    Function Ejecutar(ByVal strBase As String, ByVal strSql As String, ByVal ParamArray objValores() As Object) As Object
        Using cnnMaria As New MySqlConnection(strMariaDB & strBase)
            cnnMaria.Open()
            Using cmdMaria As New MySqlCommand(strSql, cnnMaria)
                For intI As Integer = 0 To objValores.Length - 1
                    cmdMaria.Parameters.AddWithValue("@p" & intI, objValores(intI))
                Next
                Return cmdMaria.ExecuteScalar()
            End Using
        End Using
    End Function

    Function Cadena(ByVal strBase As String) As String
        Return "Server=127.0.0.1;Database=" & strBase & ";User Id=sa;Password=sa"
    End Function

    Function Actualizar(ByVal strBase As String) As String
        Return New claActBDCnt().AutVerCnt(Cadena(strBase), Cadena(strBase & "_ope"))
    End Function

    Function Leer_Vector(ByVal strBase As String) As String
        Return Ejecutar(strBase, "SELECT CntVersion_Vector FROM CntVersion")
    End Function

    ''' <summary>
    ''' Counts the columns of every table and view, so any step's work changes it.
    ''' </summary>
    Function Contar_Columnas(ByVal strBase As String, Optional ByVal strTabla As String = "%", Optional ByVal strColumna As String = "%") As Integer
        Return Ejecutar(strBase, "SELECT COUNT(*) FROM information_schema.columns " &
            "WHERE table_schema = @p0 AND table_name LIKE @p1 AND column_name LIKE @p2", strBase, strTabla, strColumna)
    End Function
End Module
