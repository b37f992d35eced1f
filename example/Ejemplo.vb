''' <summary>
''' Brings an accounting database up to date and prints what AutVerCnt returns: False when all ten
''' steps are recorded. Usage: Ejemplo.exe "accounting connection string" "operations connection string"
''' </summary>
Module Ejemplo
    Sub Main(ByVal args() As String)
        Dim objActBDCnt As New dllActualizaBDCnt.claActBDCnt
        Console.WriteLine(objActBDCnt.AutVerCnt(args(0), args(1)))
    End Sub
End Module
