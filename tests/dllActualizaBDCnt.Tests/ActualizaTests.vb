''' <summary>
''' A version-0 database with rows for each step to work on, upgraded once and then only read.
''' </summary>
Public Class BaseVersionCero
    ''' <summary>
    ''' The vector has one character per step, and a '0' marks a step not yet recorded, so all ten
    ''' steps run against the rows seeded below. xUnit builds this fixture once and shares it across
    ''' the tests of UpgradeFromVersionZeroTests.
    ''' </summary>
    Public ReadOnly strBase As String = Crear_Base("0000000000")
    Public ReadOnly strResultado As String

    Public Sub New()
        Ejecutar(strBase, "INSERT INTO CntPrm (CntPrm_Cve) VALUES (@p0), (@p1)", "0001", "0002")
        Ejecutar(strBase, "INSERT INTO CntGre VALUES (@p0, @p1), (@p2, @p3)", "EGRESOS", 5, "RESULTADO", 7)
        Ejecutar(strBase, "INSERT INTO CntTipPol (CntTipPol_Clave) VALUES (@p0), (@p1), (@p2), (@p3)", "PA", "PV", "CH", "XX")
        Ejecutar(strBase, "INSERT INTO CntCat (CntCat_Clave) VALUES (@p0), (@p1)", "1101", "2101")
        Ejecutar(strBase, "INSERT INTO CntPol (CntPol_Clave, CntPol_Fec, CntPol_Tip, CntPol_Fol) VALUES (@p0, @p1, @p2, @p3), (@p4, @p1, @p5, @p6)",
                 "P1", New DateTime(2026, 3, 15), "PA", "000123", "P2", "PV", "000124")
        Ejecutar(strBase, "INSERT INTO CntCdx (CntCdx_Clave, CntCdx_Cta, CntCdx_Deb, CntCdx_Hab) VALUES (@p0, @p1, @p2, @p3), (@p0, @p4, @p5, @p6)",
                 "P1", "1101", 100.5D, 0D, "2101", 20D, 120.5D)
        Ejecutar(strBase, "INSERT INTO ChpMon VALUES (@p0, @p1)", "MXN", "PESOS")
        Ejecutar(strBase, "INSERT INTO ChpBan (ChpBan_Num, ChpBan_Mon) VALUES (@p0, @p1)", "001", "MXN")
        ' The upgrade runs only after every seed row is in place, so each step works on existing
        ' data.
        strResultado = Actualizar(strBase)
        Ejecutar(strBase, "UPDATE ChpBan SET ChpBan_SatCveBan = @p0", "002")
    End Sub
End Class

Public Class UpgradeFromVersionZeroTests
    Implements IClassFixture(Of BaseVersionCero)
    ReadOnly strBase As String
    ReadOnly strResultado As String

    Public Sub New(ByVal basVersionCero As BaseVersionCero)
        strBase = basVersionCero.strBase
        strResultado = basVersionCero.strResultado
    End Sub

    <Fact>
    Public Sub Records_all_ten_steps_and_makes_their_tables()
        ' AutVerCnt returns a Boolean, and Actualizar turns it into its String form, so "False"
        ' means the run succeeded.
        Assert.Equal("False", strResultado)
        Assert.Equal("1111111111", Leer_Vector(strBase))
        Assert.Equal(17L, Ejecutar(strBase, "SELECT COUNT(*) FROM AnfRaf"))
        Assert.Equal(24L, Ejecutar(strBase, "SELECT COUNT(*) FROM AnfCta WHERE AnfCta_CtaCnt IS NULL"))
        Assert.Equal(280L, Ejecutar(strBase, "SELECT COUNT(*) FROM CntCatSat"))
        Assert.Equal(92L, Ejecutar(strBase, "SELECT COUNT(*) FROM ChpSatBan"))
        Assert.Equal(0L, Ejecutar(strBase, "SELECT COUNT(*) FROM vwDot"))
        ' The query names the table in lower case, matching how this MariaDB setup reports table
        ' names in information_schema.
        Assert.Equal("decimal(18,2)", Ejecutar(strBase, "SELECT column_type FROM information_schema.columns " &
            "WHERE table_schema = @p0 AND table_name = @p1 AND column_name = @p2", strBase, "chpche", "ChpChe_Imp"))
    End Sub

    <Fact>
    Public Sub Steps_update_the_rows_already_there()
        Assert.Equal(1L, Ejecutar(strBase, "SELECT COUNT(*) FROM CntPrm WHERE CntPrm_Cve = @p0 AND CntPrm_Iva0 = @p1 " &
            "AND CntPrm_Iva1 = @p2 AND CntPrm_Iva2 = @p3 AND CntPrm_Iva3 = @p3", "0001", 16, 11, 0))
        Assert.IsType(Of DBNull)(Ejecutar(strBase, "SELECT CntPrm_Iva0 FROM CntPrm WHERE CntPrm_Cve = @p0", "0002"))
        ' The seeded 5 under EGRESOS and 7 under RESULTADO are expected to end up as COSTO=5.00
        ' and GASTOS=7.00, with RESULTADO at 0.00.
        Assert.Equal("COSTO=5.00,GASTOS=7.00,RESULTADO=0.00",
            Ejecutar(strBase, "SELECT GROUP_CONCAT(CntGre_Rub, '=', CntGre_Tot ORDER BY CntGre_Rub) FROM CntGre"))
        ' XX gets no SAT values, so COALESCE turns its NULL CONCAT into an empty string and the
        ' entry is just "XX".
        Assert.Equal("CH20,PA33,PV12,XX",
            Ejecutar(strBase, "SELECT GROUP_CONCAT(CntTipPol_Clave, COALESCE(CONCAT(CntTipPol_TipSat, CntTipPol_TraSat), '') " &
                "ORDER BY CntTipPol_Clave SEPARATOR ',') FROM CntTipPol"))
        Assert.Equal(2L, Ejecutar(strBase, "SELECT COUNT(*) FROM CntCat WHERE CntCat_Mon = @p0", 0))
    End Sub

    <Fact>
    Public Sub Views_join_the_new_columns()
        ' The expected value is P1's type PA joined to its folio 000123, followed by the month of
        ' its date.
        Assert.Equal("PA000123/3", Ejecutar(strBase, "SELECT CONCAT(aPol, '/', aMes) FROM vwDiaGrl WHERE aCve = @p0 AND aCta = @p1", "P1", "1101"))
        ' P1's two entries sum to 100.5 + 20 = 120.50 debit and 0 + 120.5 = 120.50 credit.
        Assert.Equal("120.50/120.50", Ejecutar(strBase, "SELECT CONCAT(aDeb, '/', aHab) FROM vwPol WHERE aCve = @p0", "P1"))
        ' P2 has no CntCdx rows, so its debit comes back NULL.
        Assert.IsType(Of DBNull)(Ejecutar(strBase, "SELECT aDeb FROM vwPol WHERE aCve = @p0", "P2"))
        Assert.Equal("BANAMEX", Ejecutar(strBase, "SELECT aSatNomBan FROM vwBancos WHERE aNum = @p0", "001"))
    End Sub
End Class

Public Class VersionVectorTests
    <Fact>
    Public Sub Resumes_a_partly_upgraded_database()
        ' The first five steps are marked done, so only the last five should run.
        Dim strBase As String = Crear_Base("1111100000")
        Ejecutar(strBase, "INSERT INTO CntGre VALUES (@p0, @p1)", "EGRESOS", 5)
        Assert.Equal("False", Actualizar(strBase))
        Assert.Equal("1111111111", Leer_Vector(strBase))
        Assert.Equal(1, Contar_Columnas(strBase, "cntpro", "CntPro_Loc"))
        Assert.NotEqual(0, Contar_Columnas(strBase, "cntlim"))
        Assert.Equal(280L, Ejecutar(strBase, "SELECT COUNT(*) FROM CntCatSat"))
        Assert.Equal(0, Contar_Columnas(strBase, "cntprm", "CntPrm_Re1"))
        ' EGRESOS stays unchanged, unlike in the fixture, which shows that a step marked done is
        ' not run again.
        Assert.Equal("EGRESOS", Ejecutar(strBase, "SELECT GROUP_CONCAT(CntGre_Rub) FROM CntGre"))
    End Sub

    <Fact>
    Public Sub Leaves_an_up_to_date_database_as_it_is()
        Dim strBase As String = Crear_Base("1111111111")
        Ejecutar(strBase, "INSERT INTO CntGre VALUES (@p0, @p1)", "EGRESOS", 5)
        ' The total column count taken before and after the upgrade shows that no step altered the
        ' schema.
        Dim intColumnas As Integer = Contar_Columnas(strBase)
        Assert.Equal("False", Actualizar(strBase))
        Assert.Equal("1111111111", Leer_Vector(strBase))
        Assert.Equal(intColumnas, Contar_Columnas(strBase))
        Assert.Equal("EGRESOS", Ejecutar(strBase, "SELECT GROUP_CONCAT(CntGre_Rub) FROM CntGre"))
    End Sub

    <Fact>
    Public Sub Reports_a_vector_with_an_eleventh_step_and_runs_nothing()
        ' The vector has eleven characters: the result is True and the schema stays untouched.
        Dim strBase As String = Crear_Base("11111111111")
        Dim intColumnas As Integer = Contar_Columnas(strBase)
        Assert.Equal("True", Actualizar(strBase))
        Assert.Equal(intColumnas, Contar_Columnas(strBase))
    End Sub

    <Fact>
    Public Sub Verifica_Version_reruns_a_step_set_back_with_the_stored_strings()
        Dim strBase As String = Crear_Base("1111111111")
        Dim objActBDCnt As New claActBDCnt
        ' This first AutVerCnt call must come first, because Verifica_Version takes no arguments
        ' and relies on the strings kept from this call.
        Assert.Equal("False", objActBDCnt.AutVerCnt(Cadena(strBase), Cadena(strBase & "_ope")))
        ' The eighth character is set back to '0', so exactly one step is pending.
        Ejecutar(strBase, "UPDATE CntVersion SET CntVersion_Vector = @p0", "1111111011")
        objActBDCnt.Verifica_Version()
        Assert.Equal("1111111111", Leer_Vector(strBase))
        Assert.NotEqual(0, Contar_Columnas(strBase, "cntlim"))
    End Sub

    <Fact>
    Public Sub Recreates_a_view_that_exists_already_with_the_new_columns()
        ' Only the sixth step is pending, and vwPro already exists with a single column.
        Dim strBase As String = Crear_Base("1111101111")
        Ejecutar(strBase, "CREATE VIEW vwPro AS SELECT CntPro_Con AS aCon FROM CntPro")
        Assert.Equal("False", Actualizar(strBase))
        Assert.Equal(1, Contar_Columnas(strBase, "vwpro", "aLoc"))
    End Sub

    <Fact>
    Public Sub Runs_step_4_only_when_its_character_is_0()
        ' 'X' is neither 0 nor 1: the call reports True, leaves the vector as it was, and no
        ' cntdot table appears.
        Dim strBase As String = Crear_Base("111X111111")
        Assert.Equal("True", Actualizar(strBase))
        Assert.Equal("111X111111", Leer_Vector(strBase))
        Assert.Equal(0, Contar_Columnas(strBase, "cntdot"))
    End Sub
End Class
