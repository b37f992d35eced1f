''' <summary>
''' Helpers take their SQL and values from fields such as strVersion, strDatos, strCve, strTip,
''' strTra and intI, not from parameters. Each call depends on what was assigned just before it, so
''' one instance must not run two updates at once.
''' </summary>
Public Class claActBDCnt
    ''' <summary>
    ''' Shared connection for the accounting database. Each single-statement helper sets
    ''' ConnectionString from modstrcnnBDCnt, opens the connection, runs one statement and closes
    ''' it. Alta_TipSat, Alta_BancosSat and Alta_CodigoAgrupador instead keep it open for a whole
    ''' batch, and they call helpers that neither open nor close it.
    ''' </summary>
    Dim cnnBDCnt As New SqlClient.SqlConnection
    ''' <summary>
    ''' Connection to the second database, whose string comes from modstrcnnBDOpe. Within this class
    ''' only Leer_TablaVersionOpe and Actualiza_BDOpe open it, and both use the same assign, open,
    ''' run, close and dispose sequence as the accounting-side helpers.
    ''' </summary>
    Dim cnnBDOpe As New SqlClient.SqlConnection
    ''' <summary>
    ''' Several helpers hand the current statement to this adapter as InsertCommand or
    ''' UpdateCommand. The statements themselves run through cmdVersion or cmdDatos.
    ''' Actualiza_BDCnt, Actualiza_BDCnt2 and Actualiza_BDOpe dispose the adapter in their Finally
    ''' blocks.
    ''' </summary>
    Dim dapVersion As New SqlClient.SqlDataAdapter
    Dim dasVersion As New DataSet
    ''' <summary>
    ''' Each version helper replaces this with a new command built from strVersion and disposes it
    ''' in that same call's Finally.
    ''' </summary>
    Dim cmdVersion As New SqlClient.SqlCommand
    ''' <summary>
    ''' Reader over CntVersion or OpeVersion. Only its first row is consulted, and closing the
    ''' connection in Finally ends it.
    ''' </summary>
    Dim darVersion As SqlClient.SqlDataReader
    ''' <summary>
    ''' Holds the SQL that the next Actualiza_BDCnt, Actualiza_BDCnt2 or Actualiza_BDOpe call runs.
    ''' Leer_TablaVersion and Leer_TablaVersionOpe overwrite it with their SELECT. A statement must
    ''' therefore be assigned after any read and immediately before the helper call that should run
    ''' it.
    ''' </summary>
    Dim strVersion As String
    ''' <summary>
    ''' One character per step, position n for step n, where "1" means the step has been applied.
    ''' </summary>
    Dim strVector As String
    Dim strVectorZero As String
    ''' <summary>
    ''' Count of "1" characters that Validar_Version finds in positions 1 to 100 of strVector. It is
    ''' reset to 0 at the start of every call, so no count carries over between runs.
    ''' </summary>
    Dim intVer As Integer
    Dim intKont As Integer
    ''' <summary>
    ''' Shared loop counter. Validar_Version, Alta_BancosSat and Alta_CodigoAgrupador all reuse it,
    ''' and Asigna_CodigoAgrupador reads it.
    ''' </summary>
    Dim intI As Integer
    ''' <summary>
    ''' Outcome of the most recent read or statement. Leer_TablaVersion, Leer_TablaVersionOpe,
    ''' Actualiza_BDCnt, Actualiza_BDCnt2, Actualiza_BDOpe and Validar_Version write it.
    ''' Actualiza_datosCnt, Actualiza_datosCnt2, Alta_Registro and Leer_TipPol leave it untouched.
    ''' Verifica_Version tests it to gate steps 1 and 4, and AutVerCnt returns its final value.
    ''' </summary>
    Dim bolError As Boolean
    ''' <summary>
    ''' Leer_TipPol sets this, and Alta_TipSat tests it right after each read to decide whether
    ''' Grabar_TipSat runs for the key in strCve.
    ''' </summary>
    Dim bolExisteTipPol As Boolean
    ''' <summary>
    ''' Leer_TipPol gives this adapter each lookup as its SelectCommand and disposes it in Finally.
    ''' The lookup itself runs through cmdTipPol and darTipPol.
    ''' </summary>
    Dim dapTipPol As New SqlClient.SqlDataAdapter
    Dim cmdTipPol As New SqlClient.SqlCommand
    ''' <summary>
    ''' Reader for one voucher-type lookup. Leer_TipPol's Finally closes it, and the connection must
    ''' be free of readers before the UPDATE that Grabar_TipSat runs on it.
    ''' </summary>
    Dim darTipPol As SqlClient.SqlDataReader
    Dim dasTipPol As New DataSet
    ''' <summary>
    ''' SELECT text that Leer_TipPol builds from the key currently in strCve.
    ''' </summary>
    Dim strTipPol As String
    ''' <summary>
    ''' SQL run by Actualiza_datosCnt or Actualiza_datosCnt2. It is kept apart from strVersion.
    ''' Modifica_Resultados copies strVersion into it, while the bulk loaders build it directly.
    ''' </summary>
    Dim strDatos As String
    ''' <summary>
    ''' Actualiza_datosCnt and Actualiza_datosCnt2 build this command from strDatos and dispose it.
    ''' Alta_BancosSat and Alta_CodigoAgrupador dispose it again after their loops.
    ''' </summary>
    Dim cmdDatos As New SqlClient.SqlCommand
    ''' <summary>
    ''' Alta_Registro gives this adapter each bank insert as its InsertCommand and disposes it after
    ''' every row.
    ''' </summary>
    Dim dapDatos As New SqlClient.SqlDataAdapter
    Dim dapRes As New SqlClient.SqlDataAdapter
    Dim strRes As String
    ''' <summary>
    ''' Key for the row being written. Alta_TipSat, Grabar_RazFin and Grabar_CatCon overwrite it
    ''' before every helper call, so its value counts only between that assignment and the call that
    ''' follows.
    ''' </summary>
    Dim strCve As String
    ''' <summary>
    ''' Description paired with strCve by Grabar_RazFin and Grabar_CatCon, and inserted as the
    ''' second value of the row.
    ''' </summary>
    Dim strDes As String
    Dim strCta01 As String
    Dim strCta02 As String
    Dim strCta03 As String
    Dim strCta04 As String
    Dim strCta05 As String
    Dim strCta06 As String
    ''' <summary>
    ''' Leer_TablaVersionOpe fills this with the trimmed first column of the first OpeVersion row,
    ''' the same way strVector is filled from CntVersion.
    ''' </summary>
    Dim strVectorOpe As String
    ''' <summary>
    ''' strCveX, strDesX and strSta are the three values of one CntCatSat row.
    ''' Asigna_CodigoAgrupador sets them, and Alta_CodigoAgrupador inserts them before the next pass
    ''' overwrites them.
    ''' </summary>
    Dim strCveX As String
    Dim strDesX As String
    Dim strSta As String
    ''' <summary>
    ''' strTip and strTra are the two codes that Grabar_TipSat writes for the voucher type in
    ''' strCve. Alta_TipSat sets all three together before each Leer_TipPol call.
    ''' </summary>
    Dim strTip As String
    Dim strTra As String
    ''' <summary>
    ''' strCtaContab and strDescContab supply the third and fourth AnfCta values in Grabar_Concepto.
    ''' Grabar_CatCon blanks them once before its rows, so PreparaStr turns both into NULL.
    ''' </summary>
    Dim strCtaContab As String
    Dim strDescContab As String
    ''' <summary>
    ''' One insert per Case branch in Asigna_CodigoAgrupador.
    ''' </summary>
    Dim intMax As Integer = 280
    ''' <summary>
    ''' An upper bound of 92 gives slots 0 to 92. Alta_BancosSat reads 1 to intMaxBan, so intMaxBan
    ''' cannot exceed 92 unless these arrays are enlarged.
    ''' </summary>
    Dim strCveBS(92) As String
    ''' <summary>
    ''' Index-aligned with strCveBS: slot n of each array holds the code and the description of the
    ''' same ChpSatBan row.
    ''' </summary>
    Dim strDesBS(92) As String
    ''' <summary>
    ''' Loop limit for Alta_BancosSat. Asignar_Bancos fills slots 1 to 92, so this value equals the
    ''' last slot it assigns.
    ''' </summary>
    Dim intMaxBan As Integer = 92


    ''' <summary>
    ''' AutVerCnt sets this, and every accounting helper reads it before each Open. Verifica_Version
    ''' is public as well, so code that calls it directly must first have gone through AutVerCnt on
    ''' the same instance.
    ''' </summary>
    Dim modstrcnnBDCnt As String
    ''' <summary>
    ''' Same role for cnnBDOpe that modstrcnnBDCnt has for cnnBDCnt. Leer_TablaVersionOpe and
    ''' Actualiza_BDOpe read it before each Open.
    ''' </summary>
    Dim modstrcnnBDOpe As String
    ''' <summary>
    ''' Copy of bolError taken after Verifica_Version returns. AutVerCnt hands it back through an
    ''' implicit Boolean to String conversion.
    ''' </summary>
    Dim bolDllAutVersion As Boolean
    Dim strDllMsg As String

    ''' <summary>
    ''' Stores both connection strings, runs every pending step and returns the final bolError as
    ''' text. It returns "False" when exactly ten positions hold "1" and "True" otherwise.
    ''' </summary>
    Public Function AutVerCnt(ByVal modstrcnnBDCntIn As String, ByVal modstrcnnBDOpeIn As String) As String
        ' Both strings are stored before Verifica_Version runs, because every helper reads them
        ' from these fields rather than taking parameters.
        modstrcnnBDCnt = modstrcnnBDCntIn
        modstrcnnBDOpe = modstrcnnBDOpeIn
        ' Runs every pending step in sequence and returns only after Validar_Version has set the
        ' final bolError.
        Verifica_Version()
        bolDllAutVersion = bolError
        ' The Boolean becomes its text form, so a database with exactly ten positions marked
        ' returns "False" and any other state returns "True".
        Return bolDllAutVersion
    End Function

    ''' <summary>
    ''' Applies steps 1 to 10 in order. Each step is gated by its own character in strVector, and
    ''' that character is written back as "1" after the step's statements run. Nothing is rolled
    ''' back. A failing statement only sets bolError, and the step is still marked done.
    ''' Validar_Version runs last, and its result replaces any bolError the steps left behind.
    ''' </summary>
    Public Sub Verifica_Version()
        ' Loads strVector from the first row of CntVersion. It sets bolError to False on success,
        ' and to True when the table is empty or the read throws.
        Leer_TablaVersion()
        ' Only steps 1 and 4 require the read of CntVersion to succeed. The other steps test
        ' strVector directly, which still holds the value from the last successful read if this
        ' read failed.
        If Not bolError AndAlso Mid(strVector, 1, 1) <> "1" Then
            Modifica_Resultados()
            ' Each ALTER ... ADD fails on a database that already has the column, and the failure
            ' only sets bolError. A repeat of step 1 after a lost vector write therefore leaves
            ' the existing columns as they are.
            strVersion = "ALTER TABLE CntPrm ADD CntPrm_Re1 char(3)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntPrm ADD CntPrm_Re2 char(3)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntPrm ADD CntPrm_Re3 char(3)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntPrm ADD CntPrm_Re4 char(3)"
            Actualiza_BDCnt()
            ' The Mid statement replaces characters in place and never lengthens the string. The
            ' stored vector must already have a character at this position, or the step's "1"
            ' cannot be recorded.
            Mid(strVector, 1, 1) = "1"
            ' The UPDATE has no WHERE, so every row of CntVersion gets this vector.
            ' Leer_TablaVersion reads only the first row, so the table is expected to hold a
            ' single row.
            strVersion = "UPDATE CntVersion SET CntVersion_Vector = " & PreparaStr(strVector)
            ' If this UPDATE fails, the "1" exists only in memory. The next Leer_TablaVersion
            ' reloads the stored vector without it, later steps write that reloaded value back,
            ' and step 1 runs again on the next AutVerCnt call.
            Actualiza_BDCnt()
        End If
        ' Each step re-reads the table first. This refreshes strVector and resets bolError, which
        ' the previous step left holding the outcome of its last statement only.
        Leer_TablaVersion()
        ' Mid returns an empty string for a position past the end. A stored vector of "1" gives ""
        ' here, so step 2 runs, and the same holds for every later position.
        If Mid(strVector, 2, 1) <> "1" Then
            ' Dropping first lets the step run where the view already exists. If it is missing,
            ' the DROP fails, the error is absorbed and CREATE still runs.
            strVersion = "DROP VIEW vwDiaGrl"
            ' Step 10 drops and recreates this view again with more columns. On a database with no
            ' steps applied, the definition below is therefore replaced later in the same run.
            Actualiza_BDCnt()
            ' aPol concatenates the voucher type and folio text with +. aMes comes from MONTH of
            ' the voucher date, and aIni and aFin are constant 0.00 columns rather than computed
            ' balances.
            strVersion = "CREATE VIEW vwDiaGrl " & _
                "AS " & _
                "SELECT TOP 100 PERCENT CntPol.CntPol_Clave AS aCve, CntPol.CntPol_Fec AS aFec, " & _
                "CntPol.CntPol_Tip + CntPol.CntPol_Fol AS aPol, CntCdx.CntCdx_Cta AS aCta, " & _
                "CntCdx.CntCdx_Nom AS aNom, CntCdx.CntCdx_Des AS aDes, 0.00 AS aIni, " & _
                "CntCdx.CntCdx_Deb AS aDeb, CntCdx.CntCdx_Hab AS aHab, " & _
                "0.00 AS aFin, CntCdx.CntCdx_Ref AS aRef, " & _
                "MONTH(CntPol.CntPol_Fec) AS aMes, " & _
                "CntPol.CntPol_Tip AS aTip " & _
                "FROM   CntPol INNER JOIN CntCdx ON CntPol.CntPol_Clave = CntCdx.CntCdx_Clave "
            Actualiza_BDCnt()
            Mid(strVector, 2, 1) = "1"
            ' The whole vector is written back, not one character. If the read before this step
            ' failed, strVector still holds earlier in-memory marks, and this write stores them as
            ' well.
            strVersion = "UPDATE CntVersion SET CntVersion_Vector = " & PreparaStr(strVector)
            Actualiza_BDCnt()
        End If
        Leer_TablaVersion()
        If Mid(strVector, 3, 1) <> "1" Then
            ' Widens the amount columns to decimal(18,2). If a table's data cannot convert, only
            ' that statement fails and the rest still run.
            strVersion = "ALTER TABLE ChpChe ALTER COLUMN ChpChe_Imp decimal (18,2)"
            ' Running this step again on a column that is already decimal(18,2) issues the same
            ' ALTER COLUMN, which leaves the type as it is.
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntCat ALTER COLUMN CntCat_PreMes decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntCat ALTER COLUMN CntCat_PreAnu decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntCat ALTER COLUMN CntCat_Ini decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntCat ALTER COLUMN CntCat_Deb decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntCat ALTER COLUMN CntCat_Hab decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntCat ALTER COLUMN CntCat_Fin decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntCdx ALTER COLUMN CntCdx_Deb decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntCdx ALTER COLUMN CntCdx_Hab decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntDia ALTER COLUMN CntDia_Ini decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntDia ALTER COLUMN CntDia_Deb decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntDia ALTER COLUMN CntDia_Hab decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntDia ALTER COLUMN CntDia_Fin decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntEfi ALTER COLUMN CntEfi_Tot1 decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntEfi ALTER COLUMN CntEfi_Tot2 decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntGre ALTER COLUMN CntGre_Tot decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntGsf ALTER COLUMN CntGsf_Tot decimal (18,2)"
            Actualiza_BDCnt()
            ' CntPol_Erp is added here and read by vwDiaGrl, vwPol and vwPolCdx in step 10, so
            ' this step must stay ahead of those views.
            strVersion = "ALTER TABLE CntPol ADD CntPol_Erp char(3)"
            ' Unlike the ALTER COLUMN statements around it, this ADD fails when repeated. The
            ' failure only sets bolError, and the next statement resets it.
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntPrm ALTER COLUMN CntPrm_Tc01 decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntPro ALTER COLUMN CntPro_Deb decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntPro ALTER COLUMN CntPro_Hab decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntRep ALTER COLUMN CntRep_Tot1 decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntRep ALTER COLUMN CntRep_Tot2 decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntRes ALTER COLUMN CntRes_Tot1 decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntRes ALTER COLUMN CntRes_Tot2 decimal (18,2)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntVta ALTER COLUMN CntVta_Imp decimal (18,2)"
            Actualiza_BDCnt()
            Mid(strVector, 3, 1) = "1"
            strVersion = "UPDATE CntVersion SET CntVersion_Vector = " & PreparaStr(strVector)
            Actualiza_BDCnt()
        End If
        Leer_TablaVersion()
        ' bolError here comes from the read just above. An empty or unreadable CntVersion
        ' therefore skips step 4 even when its position holds "0".
        If Not bolError Then
            ' This is the only step that runs when its position holds exactly "0". A blank, a
            ' missing position or any other character skips it. The other steps run whenever their
            ' position is not "1".
            If Mid(strVector, 4, 1) = "0" Then
                ' CntDot and vwDot are created without a prior DROP. If they already exist, both
                ' CREATE statements fail quietly and the bit is still set. vwDot's INNER JOIN
                ' leaves out CntDot rows whose account is not in CntCat.
                strVersion = "CREATE TABLE CntDot (CntDot_Cta char(19) NOT NULL, CntDot_Tip char(1), CntDot_Act char(1), PRIMARY KEY (CntDot_Cta))"
                ' CntDot_Cta is char(19) and the primary key, so the table holds one row per
                ' account, and vwDot matches that value against CntCat_Clave.
                Actualiza_BDCnt()
                ' aTipo is the constant '-' on every row, next to aTip, which comes from CntDot.
                strVersion = "CREATE VIEW vwDot " & _
                    "AS " & _
                    "SELECT CntDot.CntDot_Cta AS aCta, " & _
                    "CntCat.CntCat_Nombre AS aNom, CntDot.CntDot_Tip AS aTip, " & _
                    "'-' AS aTipo, CntDot.CntDot_Act AS aAct " & _
                    "FROM CntDot INNER JOIN " & _
                    "CntCat ON CntDot.CntDot_Cta = CntCat.CntCat_Clave"
                Actualiza_BDCnt()
                Mid(strVector, 4, 1) = "1"
                strVersion = "UPDATE CntVersion SET CntVersion_Vector = " & PreparaStr(strVector)
                Actualiza_BDCnt()
            End If
        End If
        Leer_TablaVersion()
        ' Step 5 runs whenever position 5 is not "1", whatever bolError holds after the read.
        If Mid(strVector, 5, 1) <> "1" Then
            ' decimal(18,4) keeps four decimal places, unlike the (18,2) amount columns widened in
            ' step 3.
            strVersion = "ALTER TABLE CntPrm ADD CntPrm_Iva0 decimal (18,4)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntPrm ADD CntPrm_Iva1 decimal (18,4)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntPrm ADD CntPrm_Iva2 decimal (18,4)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntPrm ADD CntPrm_Iva3 decimal (18,4)"
            Actualiza_BDCnt()
            ' Rates go only to the CntPrm row keyed '0001', and other rows keep NULL in the new
            ' columns. The numbers arrive as '16', '11', '0' and '0', and the server converts them
            ' to decimal(18,4). The ALTERs above must come first because this UPDATE names those
            ' columns.
            strVersion = "UPDATE CntPrm SET " & _
                "CntPrm_Iva0 = " & PreparaStr(16) & " ," & _
                "CntPrm_Iva1 = " & PreparaStr(11) & " ," & _
                "CntPrm_Iva2 = " & PreparaStr(0) & " ," & _
                "CntPrm_Iva3 = " & PreparaStr(0) & " " & _
                "WHERE CntPrm_Cve = " & PreparaStr("0001")
            Actualiza_BDCnt()
            Mid(strVector, 5, 1) = "1"
            strVersion = "UPDATE CntVersion SET CntVersion_Vector = " & PreparaStr(strVector)
            Actualiza_BDCnt()
        End If
        Leer_TablaVersion()
        If Mid(strVector, 6, 1) <> "1" Then
            ' Both new CntPro columns must exist before vwPro is recreated, since the view selects
            ' CntPro_Loc and CntPro_TipAct.
            strVersion = "ALTER TABLE CntPro ADD CntPro_Loc char(3)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntPro ADD CntPro_TipAct char(3)"
            Actualiza_BDCnt()
            ' Unlike the CREATE statements of steps 4 and 7, this DROP and CREATE pair can be
            ' rerun on a database where vwPro already exists and still leave the newer definition
            ' in place.
            strVersion = "DROP VIEW vwPro"
            Actualiza_BDCnt()
            ' The INNER JOIN keeps only CntPro rows whose CntPro_Pol has a matching CntProCat
            ' entry, so lines without a catalog entry do not appear in vwPro.
            strVersion = "CREATE VIEW vwPro " & _
                "AS " & _
                "SELECT CntPro.CntPro_Con AS aCon, CntPro.CntPro_Pol AS aPol, " & _
                "CntProCat.CntProCat_Tit AS aTit, CntProCat.CntProCat_Tip AS aTip, " & _
                "CntPro.CntPro_Cta AS aCta, CntPro.CntPro_Nom AS aNom, " & _
                "CntPro.CntPro_Des AS aDes, CntPro.CntPro_Deb AS aDeb, " & _
                "CntPro.CntPro_Hab AS aHab, CntPro.CntPro_Num AS aNum, " & _
                "CntPro.CntPro_CA AS aCA, CntPro.CntPro_Loc AS aLoc, " & _
                "CntPro.CntPro_TipAct AS aTipAct " & _
                "FROM CntPro INNER JOIN CntProCat ON " & _
                "CntPro.CntPro_Pol = CntProCat.CntProCat_Pol"
            Actualiza_BDCnt()
            Mid(strVector, 6, 1) = "1"
            strVersion = "UPDATE CntVersion SET CntVersion_Vector = " & PreparaStr(strVector)
            Actualiza_BDCnt()
        End If

        Leer_TablaVersion()
        If Mid(strVector, 7, 1) <> "1" Then
            ' AnfRaf is filled right after creation with keys '001' to '017', and AnfCta below
            ' with '001' to '024'. Each insert uses its own connection, so one failed row leaves
            ' the others in place.
            strVersion = "CREATE TABLE AnfRaf (AnfRaf_Cve char(03) NOT NULL, AnfRaf_Des char(100), " & _
                "PRIMARY KEY (AnfRaf_Cve))"
            Actualiza_BDCnt()
            ' This must follow the CREATE TABLE above. If step 7 runs again, the table already
            ' exists, so each insert meets an existing primary key and is rejected, with only
            ' bolError set.
            Grabar_RazFin()

            strVersion = "CREATE TABLE AnfCta (AnfCta_Cve char(03) NOT NULL, AnfCta_Des char(100), " & _
                "AnfCta_CtaCnt char(19), AnfCta_CtaDes char(100), " & _
                "PRIMARY KEY (AnfCta_Cve))"
            Actualiza_BDCnt()
            ' Same pattern for AnfCta. A rerun rejects each row on its existing key, and the rows
            ' already stored keep whatever account columns they have.
            Grabar_CatCon()

            ' AnfSeguridad is created empty.
            strVersion = "CREATE TABLE AnfSeguridad (" & _
                "AnfSeguridad_Consecutivo int NOT NULL, " & _
                "AnfSeguridad_NumeroUsuario char(4), " & _
                "AnfSeguridad_NombreUsuario char(60), " & _
                "AnfSeguridad_Fecha datetime, " & _
                "AnfSeguridad_Hora char(15), " & _
                "AnfSeguridad_Tipo char(1), " & _
                "AnfSeguridad_Actividad char(200), " & _
                "PRIMARY KEY (AnfSeguridad_Consecutivo))"
            ' AnfSeguridad_Consecutivo is an int primary key with no IDENTITY in this definition,
            ' so whatever inserts rows must supply the number itself.
            Actualiza_BDCnt()
            ' vwRaf and vwAnfCta are created without a prior DROP. On a rerun both fail as already
            ' existing and keep their first definitions.
            strVersion = "CREATE VIEW vwRaf " & _
            "AS " & _
            "SELECT AnfRaf_Cve AS aCve, " & _
            "AnfRaf_Des AS aDes " & _
            "FROM AnfRaf"
            Actualiza_BDCnt()
            strVersion = "CREATE VIEW vwAnfCta " & _
            "AS " & _
            "SELECT AnfCta_Cve AS aCve, AnfCta_Des AS aDes, " & _
            "AnfCta_CtaCnt AS aCtaCnt, AnfCta_CtaDes AS aCtaDes " & _
            "FROM AnfCta"
            Actualiza_BDCnt()
            Mid(strVector, 7, 1) = "1"
            strVersion = "UPDATE CntVersion SET CntVersion_Vector = " & PreparaStr(strVector)
            Actualiza_BDCnt()
        End If
        Leer_TablaVersion()
        If Mid(strVector, 8, 1) <> "1" Then
            ' This definition gives CntLim no PRIMARY KEY, so the table accepts duplicate rows.
            strVersion = "CREATE TABLE CntLim (" & _
                "CntLim_Cta char(8), " & _
                "CntLim_NomCta char(80), " & _
                "CntLim_Mes char(2), " & _
                "CntLim_NomMes char(12), " & _
                "CntLim_SalI decimal (18,2), " & _
                "CntLim_Car decimal (18,2), " & _
                "CntLim_Abo decimal (18,2), " & _
                "CntLim_Sal decimal (18,2), " & _
                "CntLim_CarA decimal (18,2), " & _
                "CntLim_AboA decimal (18,2))"
            Actualiza_BDCnt()
            ' A straight rename of CntLim's ten columns, with no join or filter, so every CntLim
            ' row appears once.
            strVersion = "CREATE VIEW vwLim " & _
            "AS " & _
            "SELECT CntLim_Cta AS aCta, CntLim_NomCta AS aNomCta, " & _
            "CntLim_Mes AS aMes, CntLim_NomMes AS aNomMes, " & _
            "CntLim_SalI AS aSalI, CntLim_Car AS aCar, " & _
            "CntLim_Abo AS aAbo, CntLim_Sal AS aSal, " & _
            "CntLim_CarA AS aCarA, CntLim_AboA AS aAboA " & _
            "FROM CntLim"
            Actualiza_BDCnt()
            Mid(strVector, 8, 1) = "1"
            strVersion = "UPDATE CntVersion SET CntVersion_Vector = " & PreparaStr(strVector)
            Actualiza_BDCnt()
        End If
        Leer_TablaVersion()
        If Mid(strVector, 9, 1) <> "1" Then
            strVersion = "ALTER TABLE CntEfi ALTER COLUMN CntEfi_For1 text"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntEfi ALTER COLUMN CntEfi_For2 text"
            Actualiza_BDCnt()
            ' CntRep_Cta1 here and CntRes_Cta1 below become char(19), the same width as CntDot_Cta
            ' and AnfCta_CtaCnt.
            strVersion = "ALTER TABLE CntRep ALTER COLUMN CntRep_Cta1 char(19)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntRep ALTER COLUMN CntRep_For1 text"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntRes ALTER COLUMN CntRes_Cta1 char(19)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntRes ALTER COLUMN CntRes_For1 text"
            Actualiza_BDCnt()
            Mid(strVector, 9, 1) = "1"
            strVersion = "UPDATE CntVersion SET CntVersion_Vector = " & PreparaStr(strVector)
            Actualiza_BDCnt()
        End If
        Leer_TablaVersion()
        If Mid(strVector, 10, 1) <> "1" Then
            ' CntCat_CodAgr and CntCat_Mon must exist before vwCatCta selects them. CntCat_Mon
            ' must also exist before vwDiaGrl reads it as aMon.
            strVersion = "ALTER TABLE CntCat ADD CntCat_CodAgr char(10)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntCat ADD CntCat_Mon int "
            Actualiza_BDCnt()
            strVersion = "DROP VIEW vwCatCta"
            Actualiza_BDCnt()
            ' aVec keeps the first 20 characters of CntCat_Cen, and aRub the first character of
            ' the account key, so a key "1101" gives aRub "1". The LEFT OUTER JOINs keep accounts
            ' whose type or nature has no match, showing NULL names.
            strVersion = "CREATE VIEW vwCatCta " & _
                "AS " & _
                "SELECT CntCat.CntCat_Clave AS aCve, CntCat.CntCat_Nombre AS aNom, " & _
                "CntTip.CntTip_Nombre AS aTip, CntNat.CntNat_Nombre AS aNat, " & _
                "LEFT(CntCat.CntCat_Cen, 20) AS aVec, " & _
                "LEFT(CntCat.CntCat_Clave, 1) AS aRub, " & _
                "CntCat.CntCat_Contra AS aContra, " & _
                "CntCat.CntCat_CodAgr AS aCodAgr, CntCat.CntCat_Mon AS aMon " & _
                "FROM CntCat LEFT OUTER JOIN CntTip ON " & _
                "CntCat.CntCat_Tip = CntTip.CntTip_Clave LEFT OUTER JOIN CntNat ON " & _
                "CntCat.CntCat_Nat = CntNat.CntNat_Clave"
            Actualiza_BDCnt()
            ' No WHERE, so every existing account gets CntCat_Mon = 0 and the new column does not
            ' stay NULL for accounts created before this step.
            strVersion = "UPDATE CntCat SET " & _
                "CntCat_Mon = " & PreparaStr(0)
            Actualiza_BDCnt()
            ' CntCatSat must exist before Alta_CodigoAgrupador inserts its 280 rows. The view
            ' after it would work on an empty table too.
            strVersion = "CREATE TABLE CntCatSat (CntCatSat_Cve char(10) NOT NULL, CntCatSat_Des char(80), " & _
                "CntCatSat_Sta char(1), " & _
                "PRIMARY KEY (CntCatSat_Cve))"
            Actualiza_BDCnt()
            ' Alta_CodigoAgrupador opens cnnBDCnt itself, so it depends on the CREATE TABLE above
            ' having finished and released the connection.
            Alta_CodigoAgrupador()
            strVersion = "CREATE VIEW vwCatSat " & _
                "AS " & _
                "SELECT CntCatSat_Cve AS aCve, CntCatSat_Des AS aDes, " & _
                "CntCatSat_Sta AS aSta " & _
                "FROM CntCatSat"
            Actualiza_BDCnt()
            ' These two columns are written by Alta_TipSat and read by vwTipPol, vwDiaGrl and
            ' vwPol, so they are added before all of them.
            strVersion = "ALTER TABLE CntTipPol ADD CntTipPol_TipSat char(1)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntTipPol ADD CntTipPol_TraSat char(1)"
            Actualiza_BDCnt()
            strVersion = "DROP VIEW vwTipPol"
            Actualiza_BDCnt()
            ' vwTipPol lists every voucher type. Types whose key is not one of the fifteen that
            ' Alta_TipSat handles keep NULL in aTipSat and aTraSat.
            strVersion = "CREATE VIEW vwTipPol " & _
                "AS " & _
                "SELECT CntTipPol_Clave AS aCve, CntTipPol_Nombre AS aNom, " & _
                "CntTipPol_TipSat AS aTipSat, CntTipPol_TraSat AS aTraSat " & _
                "FROM CntTipPol"
            Actualiza_BDCnt()
            ' Alta_TipSat opens cnnBDCnt once, reads and updates up to fifteen voucher types, then
            ' closes and disposes it, so the CREATE TABLE that follows starts from a released
            ' connection.
            Alta_TipSat()
            ' ChpSatBan_Cve is char(3) and the primary key, so each of the 92 rows that
            ' Alta_BancosSat inserts needs a distinct three-character code.
            strVersion = "CREATE TABLE ChpSatBan (ChpSatBan_Cve char(3) NOT NULL, ChpSatBan_Nom char(80), " & _
                "PRIMARY KEY (ChpSatBan_Cve))"
            Actualiza_BDCnt()
            ' Runs right after ChpSatBan is created and before vwChpSatBan and vwBancos read from
            ' it.
            Alta_BancosSat()
            ' A direct rename of ChpSatBan's two columns, with no join or filter.
            strVersion = "CREATE VIEW vwChpSatBan " & _
                "AS " & _
                "SELECT ChpSatBan_Cve AS aCve, ChpSatBan_Nom AS aNom " & _
                "FROM ChpSatBan"
            Actualiza_BDCnt()
            ' The new bank code column is added before vwBancos is recreated. The LEFT OUTER JOIN
            ' keeps banks whose code is NULL or unmatched, with aSatNomBan NULL. The INNER JOIN on
            ' ChpMon leaves out banks with no matching currency.
            strVersion = "ALTER TABLE ChpBan ADD ChpBan_SatCveBan char(3)"
            Actualiza_BDCnt()
            strVersion = "DROP VIEW vwBancos"
            Actualiza_BDCnt()
            strVersion = "CREATE VIEW vwBancos " & _
                "AS " & _
                "SELECT ChpBan.ChpBan_Num AS aNum, ChpBan.ChpBan_Nom AS aNom, " & _
                "ChpBan.ChpBan_Suc AS aSuc, " & _
                "ChpBan.ChpBan_CtaBco AS aCtb, " & _
                "ChpMon.Chp_Des AS aMon, " & _
                "ChpBan.ChpBan_CtaCnt AS aCtc, " & _
                "ChpBan.ChpBan_CtaCom AS aCtd, ChpBan.ChpBan_Fol AS aFol, " & _
                "ChpBan.ChpBan_DigFol AS aDig, ChpBan.ChpBan_Logo AS aLogo, " & _
                "ChpBan.ChpBan_Che AS aChe, ChpBan.ChpBan_MaxMov AS aMaxMov, " & _
                "ChpBan.ChpBan_SatCveBan AS aSatCveBan, " & _
                "ChpSatBan.ChpSatBan_Nom AS aSatNomBan " & _
                "FROM ChpBan INNER JOIN " & _
                "ChpMon ON ChpBan.ChpBan_Mon = ChpMon.Chp_Mon " & _
                "LEFT OUTER JOIN ChpSatBan ON " & _
                "ChpBan.ChpBan_SatCveBan = ChpSatBan.ChpSatBan_Cve"
            Actualiza_BDCnt()
            ' The eight CntPol columns are added before the three views below select them.
            strVersion = "ALTER TABLE CntPol ADD CntPol_BanOri char(3)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntPol ADD CntPol_CtaBanOri char(20)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntPol ADD CntPol_BanDes char(3)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntPol ADD CntPol_CtaBanDes char(20)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntPol ADD CntPol_RfcBenef char(13)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntPol ADD CntPol_NomBenef char(80)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntPol ADD CntPol_Uuid char(36)"
            Actualiza_BDCnt()
            strVersion = "ALTER TABLE CntPol ADD CntPol_DescPol char(150)"
            Actualiza_BDCnt()
            strVersion = "DROP VIEW vwDiaGrl"
            Actualiza_BDCnt()
            ' With INNER JOINs to CntTipPol and CntCat, a journal line appears only when both its
            ' voucher type and its account exist. Step 2's definition joined only CntCdx. aIni and
            ' aFin stay fixed at 0.
            strVersion = "CREATE VIEW vwDiagrl " & _
                "AS " & _
                "SELECT CntPol.CntPol_Clave AS aCve, CntPol.CntPol_Fec AS aFec, " & _
                "CntPol.CntPol_Tip + CntPol.CntPol_Fol AS aPol, " & _
                "CntCdx.CntCdx_Cta AS aCta, CntCdx.CntCdx_Nom AS aNom, " & _
                "CntCdx.CntCdx_Des AS aDes, 0 AS aIni, CntCdx.CntCdx_Deb AS aDeb, " & _
                "CntCdx.CntCdx_Hab AS aHab, 0 AS aFin, CntCdx.CntCdx_Ref AS aRef, " & _
                "MONTH(CntPol.CntPol_Fec) AS aMes, CntPol.CntPol_Tip AS aTip, " & _
                "CntPol.CntPol_Mes AS aMes2, CntPol.CntPol_Fol AS aFol, " & _
                "CntPol.CntPol_Erp AS aErp, CntPol.CntPol_BanOri AS aBanOri, " & _
                "CntPol.CntPol_CtaBanOri AS aCtaBanOri, " & _
                "CntPol.CntPol_BanDes AS aBanDes, " & _
                "CntPol.CntPol_CtaBanDes AS aCtaBanDes, " & _
                "CntPol.CntPol_RfcBenef AS aRfcBenef, " & _
                "CntPol.CntPol_NomBenef AS aNomBenef, " & _
                "CntPol.CntPol_Uuid AS aUuid, " & _
                "CntTipPol.CntTipPol_TipSat AS aTipSat, " & _
                "CntTipPol.CntTipPol_TraSat AS aTraSat, " & _
                "CntPol.CntPol_DescPol AS aDescPol, CntCat.CntCat_Mon AS aMon " & _
                "FROM CntPol INNER JOIN " & _
                "CntCdx ON CntPol.CntPol_Clave = CntCdx.CntCdx_Clave INNER JOIN " & _
                "CntTipPol ON CntPol.CntPol_Tip = CntTipPol.CntTipPol_Clave INNER JOIN " & _
                "CntCat ON CntCdx.CntCdx_Cta = CntCat.CntCat_Clave"
            Actualiza_BDCnt()

            strVersion = "DROP VIEW vwPol"
            Actualiza_BDCnt()
            ' The LEFT OUTER JOIN keeps vouchers with no lines, and their aDeb and aHab come out
            ' NULL from SUM. Every column outside the SUMs must appear in GROUP BY, which is why
            ' the select list is repeated there.
            strVersion = "CREATE VIEW vwPol " & _
                "AS " & _
                "SELECT CntPol.CntPol_Clave AS aCve, " & _
                "CntPol.CntPol_Tip + CntPol.CntPol_Fol AS aPol, " & _
                "CntPol.CntPol_Tip AS aTip, CntPol.CntPol_Fol AS aFol, " & _
                "CntPol.CntPol_Mes AS aMes, CntPol.CntPol_Fec AS aFec, " & _
                "SUM(CntCdx.CntCdx_Deb) AS aDeb, SUM(CntCdx.CntCdx_Hab) AS aHab, " & _
                "CntPol.CntPol_Erp AS aErp, CntPol.CntPol_BanOri AS aBanOri, " & _
                "CntPol.CntPol_CtaBanOri AS aCtaBanOri, " & _
                "CntPol.CntPol_BanDes AS aBanDes, " & _
                "CntPol.CntPol_CtaBanDes AS aCtaBanDes, " & _
                "CntPol.CntPol_RfcBenef AS aRfcBenef, " & _
                "CntPol.CntPol_NomBenef AS aNomBenef, CntPol.CntPol_Uuid AS aUuid, " & _
                "CntTipPol.CntTipPol_TipSat AS aTipSat, " & _
                "CntTipPol.CntTipPol_TraSat AS aTraSat, " & _
                "CntPol.CntPol_DescPol AS aDescPol " & _
                "FROM CntPol INNER JOIN " & _
                "CntTipPol ON CntPol.CntPol_Tip = CntTipPol.CntTipPol_Clave LEFT OUTER JOIN " & _
                "CntCdx ON CntPol.CntPol_Clave = CntCdx.CntCdx_Clave " & _
                "GROUP BY CntPol.CntPol_Tip, CntPol.CntPol_Mes, " & _
                "CntPol.CntPol_Fol, CntPol.CntPol_Clave, " & _
                "CntPol.CntPol_Tip + CntPol.CntPol_Fol, CntPol.CntPol_Fec, " & _
                "CntPol.CntPol_Erp, CntPol.CntPol_BanOri, " & _
                "CntPol.CntPol_CtaBanOri, CntPol.CntPol_BanDes, " & _
                "CntPol.CntPol_CtaBanDes, CntPol.CntPol_RfcBenef, " & _
                "CntPol.CntPol_NomBenef, CntPol.CntPol_Uuid, " & _
                "CntTipPol.CntTipPol_TipSat, CntTipPol.CntTipPol_TraSat, " & _
                "CntPol.CntPol_DescPol "
            Actualiza_BDCnt()
            strVersion = "DROP VIEW vwPolCdx"
            Actualiza_BDCnt()
            ' Only vouchers that have lines appear here, one row per line.
            strVersion = "CREATE VIEW vwPolCdx " & _
                "AS " & _
                "SELECT CntCdx.CntCdx_Con AS aCon, " & _
                "CntPol.CntPol_Clave AS aCve, CntPol.CntPol_Tip AS aTip, " & _
                "CntPol.CntPol_Fol AS aFol, CntPol.CntPol_Mes AS aMes, " & _
                "CntPol.CntPol_Fec AS aFec, CntCdx.CntCdx_Cta AS aCta, " & _
                "CntCdx.CntCdx_Nom AS aNom, CntCdx.CntCdx_Des AS aDes, " & _
                "CntCdx.CntCdx_Deb AS aDeb, CntCdx.CntCdx_Hab AS aHab, " & _
                "CntCdx.CntCdx_Ref AS aRef, CntPol.CntPol_Erp AS aErp, " & _
                "CntPol.CntPol_Uuid AS aUuid, " & _
                "CntPol.CntPol_DescPol AS aDescPol " & _
                "FROM CntPol INNER JOIN " & _
                "CntCdx ON CntPol.CntPol_Clave = CntCdx.CntCdx_Clave"
            Actualiza_BDCnt()


            ' Bit 10 is set after the views whatever their outcome, and Validar_Version counts it
            ' toward the required ten.
            Mid(strVector, 10, 1) = "1"
            strVersion = "UPDATE CntVersion SET CntVersion_Vector = " & PreparaStr(strVector)
            Actualiza_BDCnt()
        End If
        ' Runs even when every step was skipped, so bolError for a fully applied database comes
        ' from counting the vector rather than from the last statement run.
        Validar_Version()
    End Sub
    ''' <summary>
    ''' Sets the final flag by counting marks, not by checking particular positions. Any ten "1"
    ''' characters within positions 1 to 100 pass, so a vector with positions 2 to 11 marked and
    ''' position 1 at "0" also counts 10.
    ''' </summary>
    Private Sub Validar_Version()
        intVer = 0
        ' Reuses the class field intI. Nothing runs after this loop in Verifica_Version, so
        ' overwriting the field here does not disturb a caller.
        For intI = 1 To 100
            If Mid(strVector, intI, 1) = "1" Then
                intVer = intVer + 1
            End If
        Next
        ' Counts every "1" in positions 1 to 100, not just the first ten, and requires exactly 10.
        ' Ten step bits set gives intVer = 10 and bolError = False. The same vector with a stray
        ' "1" at position 11 gives 11 and bolError = True. A new step needs this number raised
        ' together with its own Mid check.
        If intVer <> 10 Then ' Aqui se encuentra la version actual
            bolError = True
        Else
            bolError = False
        End If
    End Sub
    ''' <summary>
    ''' Reads CntVersion on a freshly opened connection and leaves its results in strVector and
    ''' bolError. No other column or row of the table is read.
    ''' </summary>
    Private Sub Leer_TablaVersion()
        Try
            ' The connection string is assigned before every Open because each earlier use ends by
            ' disposing this same object.
            cnnBDCnt.ConnectionString = modstrcnnBDCnt
            cnnBDCnt.Open()
            ' Overwrites strVersion, which is why each step in Verifica_Version assigns its
            ' statements only after the preceding read.
            strVersion = "SELECT * FROM CntVersion"
            cmdVersion = New SqlClient.SqlCommand(strVersion, cnnBDCnt)
            darVersion = cmdVersion.ExecuteReader
            ' When HasRows is false, bolError is set without touching strVector. A query that
            ' throws reaches Catch with the same effect on both fields.
            If darVersion.HasRows Then
                If darVersion.Read Then
                    ' bolError is set to False before the vector is taken. If GetString then
                    ' throws, for example because column 0 is NULL or not a string type, Catch
                    ' sets it back to True.
                    bolError = False
                    ' GetString(0) takes the first column of SELECT *, so the vector must be
                    ' CntVersion's first column and a string type. Trim removes padding, so
                    ' trailing spaces in a fixed-width column do not count as positions.
                    strVector = darVersion.GetString(0).Trim
                End If
            Else
                ' An empty CntVersion sets bolError. That stops steps 1 and 4 and leaves strVector
                ' as it was.
                bolError = True
            End If
        Catch ex As Exception
            bolError = True
        Finally
            ' Closing the connection also closes darVersion.
            cmdVersion.Dispose()
            cnnBDCnt.Close()
            cnnBDCnt.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors Leer_TablaVersion against OpeVersion on cnnBDOpe. It shares cmdVersion, darVersion,
    ''' strVersion and bolError with the accounting-side methods, so it cannot run while any of them
    ''' is in progress on the same instance.
    ''' </summary>
    Private Sub Leer_TablaVersionOpe()
        Try
            cnnBDOpe.ConnectionString = modstrcnnBDOpe
            cnnBDOpe.Open()
            strVersion = "SELECT * FROM OpeVersion"
            cmdVersion = New SqlClient.SqlCommand(strVersion, cnnBDOpe)
            darVersion = cmdVersion.ExecuteReader
            If darVersion.HasRows Then
                If darVersion.Read Then
                    bolError = False
                    strVectorOpe = darVersion.GetString(0).Trim
                End If
            Else
                bolError = True
            End If
        Catch ex As Exception
            bolError = True
        Finally
            cmdVersion.Dispose()
            cnnBDOpe.Close()
            cnnBDOpe.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Order matters. EGRESOS becomes COSTO and RESULTADO becomes GASTOS before a new RESULTADO row
    ''' is inserted. Inserting first would let the second UPDATE rename the new row to GASTOS too.
    ''' This runs only while bit 1 is unset, and each run attempts another RESULTADO insert.
    ''' </summary>
    Private Sub Modifica_Resultados()
        ' A repeat of step 1 finds no EGRESOS rows left after the first run, so this UPDATE then
        ' affects no rows.
        strVersion = "UPDATE CntGre " & _
            "SET CntGre_Rub = " & PreparaStr("COSTO") & " " & _
            "WHERE CntGre_Rub = " & PreparaStr("EGRESOS")
        ' The adapter receives the statement, but Actualiza_datosCnt executes it with its own
        ' command built from strDatos, on a connection it opens itself.
        dapVersion.UpdateCommand = New SqlClient.SqlCommand(strVersion, cnnBDCnt)
        strDatos = strVersion
        Actualiza_datosCnt()
        strVersion = "UPDATE CntGre " & _
            "SET CntGre_Rub = " & PreparaStr("GASTOS") & " " & _
            "WHERE CntGre_Rub = " & PreparaStr("RESULTADO")
        dapVersion.UpdateCommand = New SqlClient.SqlCommand(strVersion, cnnBDCnt)
        strDatos = strVersion
        Actualiza_datosCnt()
        ' Positional VALUES: CntGre must have exactly two columns, in the order these values are
        ' given. PreparaStr(0) sends '0' as text, and the server converts it.
        strVersion = "INSERT INTO CntGre VALUES (" & PreparaStr("RESULTADO") & "," & PreparaStr(0) & ")"
        dapVersion.InsertCommand = New SqlClient.SqlCommand(strVersion, cnnBDCnt)
        strDatos = strVersion
        Actualiza_datosCnt()
    End Sub
    ''' <summary>
    ''' ChpSatBan must already exist, and it is created just before this call in step 10. cnnBDCnt
    ''' is opened once for all 92 inserts.
    ''' </summary>
    Private Sub Alta_BancosSat()
        ' The connection string is assigned again because Actualiza_BDCnt disposed cnnBDCnt after
        ' the CREATE TABLE that precedes this call.
        cnnBDCnt.ConnectionString = modstrcnnBDCnt
        cnnBDCnt.Open()
        ' Fills both arrays before the loop reads them. The arrays are fields, so a second call
        ' refills the same slots with the same values.
        Asignar_Bancos()
        ' intI is the class field that Validar_Version and Alta_CodigoAgrupador also use. Each
        ' loop restarts it at 1, so no earlier value leaks in.
        For intI = 1 To intMaxBan
            ' For slot 1 this gives VALUES ('002', followed by the quoted description). A blank
            ' description would become NULL through PreparaStr.
            strDatos = "INSERT INTO ChpSatBan VALUES (" & PreparaStr(strCveBS(intI)) & "," & PreparaStr(strDesBS(intI)) & ")"
            Alta_Registro()
        Next
        ' Closes without disposing. The next Actualiza_BDCnt assigns the connection string and
        ' opens the connection again.
        cnnBDCnt.Close()
        cmdDatos.Dispose()
    End Sub
    ''' <summary>
    ''' Inserts one row on the caller's open connection. Beep sounds after every row, success or
    ''' failure, so the bank list produces 92 beeps.
    ''' </summary>
    Private Sub Alta_Registro()
        Try
            ' The command built here sits on the adapter. Actualiza_datosCnt2 runs its own command
            ' from the same strDatos, on the connection that Alta_BancosSat holds open.
            dapDatos.InsertCommand = New SqlClient.SqlCommand(strDatos, cnnBDCnt)
            Actualiza_datosCnt2()
        Catch ex As Exception
        Finally
            dapDatos.Dispose()
            Beep()
        End Try
    End Sub
    ''' <summary>
    ''' Opens and closes its own connection and swallows every exception without touching bolError.
    ''' Failures in Modifica_Resultados therefore never reach the result of AutVerCnt.
    ''' </summary>
    Private Sub Actualiza_datosCnt()
        Try
            ' The connection string is reassigned because the previous helper may have disposed
            ' cnnBDCnt. Unlike Actualiza_BDCnt, this helper closes the connection without
            ' disposing it.
            cnnBDCnt.ConnectionString = modstrcnnBDCnt
            cnnBDCnt.Open()
            ' The executed text is strDatos, not strVersion, so callers must copy the statement
            ' into strDatos first, as Modifica_Resultados does.
            cmdDatos = New SqlClient.SqlCommand(strDatos, cnnBDCnt)
            cmdDatos.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            cmdDatos.Dispose()
            cnnBDCnt.Close()
            cmdDatos.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Runs on cnnBDCnt as the caller left it, so the caller must open it first. Errors are
    ''' swallowed and bolError is untouched. A rejected row, for example a duplicate key, is skipped
    ''' and the loop goes on.
    ''' </summary>
    Private Sub Actualiza_datosCnt2()
        Try
            ' If cnnBDCnt is closed, ExecuteNonQuery throws and the Catch hides it, so every row
            ' of a batch would be lost without notice. The bulk loaders open the connection before
            ' their loops, and this helper depends on that.
            cmdDatos = New SqlClient.SqlCommand(strDatos, cnnBDCnt)
            cmdDatos.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            cmdDatos.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Runs strVersion on a connection opened and closed for this one statement. An exception is
    ''' caught and only sets bolError. The next successful call resets it to False, so after a run
    ''' of statements bolError reports only the last one.
    ''' </summary>
    Private Sub Actualiza_BDCnt()
        Try
            ' Reassigned before each Open because the previous call through this method disposed
            ' the same connection object.
            cnnBDCnt.ConnectionString = modstrcnnBDCnt
            cnnBDCnt.Open()
            cmdVersion = New SqlClient.SqlCommand(strVersion, cnnBDCnt)
            dapVersion.InsertCommand = New SqlClient.SqlCommand(strVersion, cnnBDCnt)
            cmdVersion.ExecuteNonQuery()
            ' Reached only when ExecuteNonQuery returns without throwing. A statement that affects
            ' zero rows, such as an UPDATE whose WHERE matches nothing, still counts as success.
            bolError = False
        Catch ex As Exception
            bolError = True
        Finally
            dapVersion.Dispose()
            cmdVersion.Dispose()
            cnnBDCnt.Close()
            cnnBDCnt.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Same as Actualiza_BDCnt, but on the connection the caller already opened. It does not open,
    ''' close or dispose it, so it can run between reads inside Alta_TipSat.
    ''' </summary>
    Private Sub Actualiza_BDCnt2()
        Try
            ' Uses cnnBDCnt as Alta_TipSat left it. If the connection is closed, ExecuteNonQuery
            ' throws into Catch and bolError becomes True.
            cmdVersion = New SqlClient.SqlCommand(strVersion, cnnBDCnt)
            dapVersion.InsertCommand = New SqlClient.SqlCommand(strVersion, cnnBDCnt)
            cmdVersion.ExecuteNonQuery()
            bolError = False
        Catch ex As Exception
            bolError = True
        Finally
            dapVersion.Dispose()
            cmdVersion.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Counterpart of Actualiza_BDCnt for cnnBDOpe. It runs strVersion on a connection opened for
    ''' this one statement, sets bolError from the outcome, and closes and disposes the connection
    ''' afterwards.
    ''' </summary>
    Private Sub Actualiza_BDOpe()
        Try
            cnnBDOpe.ConnectionString = modstrcnnBDOpe
            cnnBDOpe.Open()
            cmdVersion = New SqlClient.SqlCommand(strVersion, cnnBDOpe)
            dapVersion.InsertCommand = New SqlClient.SqlCommand(strVersion, cnnBDOpe)
            cmdVersion.ExecuteNonQuery()
            bolError = False
        Catch ex As Exception
            bolError = True
        Finally
            dapVersion.Dispose()
            cmdVersion.Dispose()
            cnnBDOpe.Close()
            cnnBDOpe.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Only voucher types already in CntTipPol get their two codes. Absent ones are skipped and
    ''' none is inserted. This must follow the ALTERs that add CntTipPol_TipSat and
    ''' CntTipPol_TraSat. cnnBDCnt is opened once for all the reads and updates.
    ''' </summary>
    Private Sub Alta_TipSat()
        ' Opened once here. Leer_TipPol and Grabar_TipSat neither open nor close it, so every read
        ' and update below shares this one connection.
        cnnBDCnt.ConnectionString = modstrcnnBDCnt
        cnnBDCnt.Open()
        ' Each block sets strCve, strTip and strTra together. A new voucher type needs all three
        ' set before Leer_TipPol, because Grabar_TipSat reads these fields rather than arguments.
        strCve = "PA"
        strTip = "3"
        strTra = "3"
        Leer_TipPol()
        If bolExisteTipPol Then
            Grabar_TipSat()
        End If
        strCve = "PV"
        strTip = "1"
        strTra = "2"
        Leer_TipPol()
        If bolExisteTipPol Then
            Grabar_TipSat()
        End If
        ' For example, CH gets TipSat "2" and TraSat "0". PreparaStr("0") is not blank, so the
        ' column stores '0' rather than NULL.
        strCve = "CH"
        strTip = "2"
        strTra = "0"
        Leer_TipPol()
        If bolExisteTipPol Then
            Grabar_TipSat()
        End If
        strCve = "CV"
        strTip = "3"
        strTra = "3"
        Leer_TipPol()
        If bolExisteTipPol Then
            Grabar_TipSat()
        End If
        strCve = "PT"
        strTip = "3"
        strTra = "3"
        Leer_TipPol()
        If bolExisteTipPol Then
            Grabar_TipSat()
        End If
        strCve = "SA"
        strTip = "3"
        strTra = "3"
        Leer_TipPol()
        If bolExisteTipPol Then
            Grabar_TipSat()
        End If
        strCve = "EN"
        strTip = "3"
        strTra = "3"
        Leer_TipPol()
        If bolExisteTipPol Then
            Grabar_TipSat()
        End If
        strCve = "DV"
        strTip = "3"
        strTra = "3"
        Leer_TipPol()
        If bolExisteTipPol Then
            Grabar_TipSat()
        End If
        strCve = "NC"
        strTip = "3"
        strTra = "3"
        Leer_TipPol()
        If bolExisteTipPol Then
            Grabar_TipSat()
        End If
        ' Of the fifteen keys, PV gets 1 and 2, CH gets 2 and 0, PC and PF get 3 and 2, and PI
        ' gets 1 and 3. The other ten get 3 and 3.
        strCve = "PC"
        strTip = "3"
        strTra = "2"
        Leer_TipPol()
        If bolExisteTipPol Then
            Grabar_TipSat()
        End If
        strCve = "PF"
        strTip = "3"
        strTra = "2"
        Leer_TipPol()
        If bolExisteTipPol Then
            Grabar_TipSat()
        End If
        strCve = "PI"
        strTip = "1"
        strTra = "3"
        Leer_TipPol()
        If bolExisteTipPol Then
            Grabar_TipSat()
        End If
        strCve = "DP"
        strTip = "3"
        strTra = "3"
        Leer_TipPol()
        If bolExisteTipPol Then
            Grabar_TipSat()
        End If
        strCve = "PN"
        strTip = "3"
        strTra = "3"
        Leer_TipPol()
        If bolExisteTipPol Then
            Grabar_TipSat()
        End If
        strCve = "PD"
        strTip = "3"
        strTra = "3"
        Leer_TipPol()
        If bolExisteTipPol Then
            Grabar_TipSat()
        End If
        ' Closes and disposes the connection after the last key. The CREATE TABLE that follows in
        ' step 10 reassigns the connection string through Actualiza_BDCnt.
        cnnBDCnt.Close()
        cnnBDCnt.Dispose()
    End Sub
    ''' <summary>
    ''' strCve, strTip and strTra must be set first. The statement runs on the connection
    ''' Alta_TipSat opened.
    ''' </summary>
    Private Sub Grabar_TipSat()
        ' For example, strCve "PV", strTip "1" and strTra "2" yield UPDATE CntTipPol SET
        ' CntTipPol_TipSat = '1' ,CntTipPol_TraSat = '2' WHERE CntTipPol_Clave = 'PV'.
        strVersion = "UPDATE CntTipPol SET " & _
            "CntTipPol_TipSat = " & PreparaStr(strTip) & " ," & _
            "CntTipPol_TraSat = " & PreparaStr(strTra) & " " & _
            "WHERE CntTipPol_Clave = " & PreparaStr(strCve)
        Actualiza_BDCnt2()
    End Sub
    ''' <summary>
    ''' The reader is closed in Finally because SqlClient allows one open data reader per connection
    ''' by default. Grabar_TipSat runs its UPDATE on this same connection right after.
    ''' </summary>
    Private Sub Leer_TipPol()
        Try
            ' Reset before the query, so a read that throws counts as an absent voucher type and
            ' nothing is written for it.
            bolExisteTipPol = False
            ' For example, strCve "PA" yields SELECT * FROM CntTipPol WHERE CntTipPol_Clave =
            ' 'PA'. Any matching row makes the type count as present, and no row count is kept.
            strTipPol = "SELECT * FROM CntTipPol " & _
                "WHERE CntTipPol_Clave = " & PreparaStr(strCve)
            cmdTipPol = New SqlClient.SqlCommand(strTipPol, cnnBDCnt)
            dapTipPol.SelectCommand = New SqlClient.SqlCommand(strTipPol, cnnBDCnt)
            darTipPol = cmdTipPol.ExecuteReader
            If darTipPol.HasRows Then
                If darTipPol.Read Then
                    bolExisteTipPol = True
                End If
            End If
        Catch ex As Exception
        Finally
            cmdTipPol.Dispose()
            dapTipPol.Dispose()
            darTipPol.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Each key and description are set into strCve and strDes and written by Grabar_Razon before
    ''' the next assignment overwrites them, so the calls must keep this strict alternation.
    ''' </summary>
    Private Sub Grabar_RazFin()
        strCve = "001"
        strDes = "RAZON CIRCULANTE"
        Grabar_Razon()
        strCve = "002"
        strDes = "RAZON DE ACIDO O DE PAGO INMEDIATO"
        Grabar_Razon()
        strCve = "003"
        strDes = "CUENTAS POR COBRAR A VENTAS"
        Grabar_Razon()
        strCve = "004"
        strDes = "ROTACION DE CUENTAS POR COBRAR"
        Grabar_Razon()
        strCve = "005"
        strDes = "ROTACION DE INVENTARIOS"
        Grabar_Razon()
        strCve = "006"
        strDes = "CUENTAS POR COBRAR A CAPITAL DE TRABAJO"
        Grabar_Razon()
        strCve = "007"
        strDes = "INVENTARIOS A CAPITAL DE TRABAJO"
        Grabar_Razon()
        strCve = "008"
        strDes = "PASIVO TOTAL A CAPITAL CONTABLE"
        Grabar_Razon()
        strCve = "009"
        strDes = "PASIVO CIRCULANTE A CAPITAL CONTABLE"
        Grabar_Razon()
        strCve = "010"
        strDes = "PASIVO A LARGO PLAZO A CAPITAL CONTABLE"
        Grabar_Razon()
        strCve = "011"
        strDes = "CAPITAL CONTABLE A ACTIVOS TOTALES"
        Grabar_Razon()
        strCve = "012"
        strDes = "ACTIVOS TOTALES A CAPITAL CONTABLE"
        Grabar_Razon()
        strCve = "013"
        strDes = "ACTIVOS CIRCULANTES A CAPITAL CONTABLE"
        Grabar_Razon()
        strCve = "014"
        strDes = "ACTIVOS FIJOS NETOS A CAPITAL CONTABLE"
        Grabar_Razon()
        strCve = "015"
        strDes = "PASIVOS A LARGO PLAZA A CAPITAL DE TRABAJO"
        Grabar_Razon()
        strCve = "016"
        strDes = "CAPITAL DE TRABAJO A CAPITAL CONTABLE"
        Grabar_Razon()
        strCve = "017"
        strDes = "ACTIVOS TOTALES A PASIVOS TOTALES"
        Grabar_Razon()
    End Sub

    ''' <summary>
    ''' Fills AnfCta one row per Grabar_Concepto call. Each row is written on its own connection
    ''' through Actualiza_BDCnt, and each call resets bolError.
    ''' </summary>
    Private Sub Grabar_CatCon()
        ' Empty strings make PreparaStr write NULL into AnfCta_CtaCnt and AnfCta_CtaDes for every
        ' row inserted here.
        strCtaContab = ""
        strDescContab = ""
        strCve = "001"
        strDes = "ACTIVOS TOTALES"
        Grabar_Concepto()
        strCve = "002"
        strDes = "ACTIVOS CIRCULANTES"
        Grabar_Concepto()
        strCve = "003"
        strDes = "CAJA"
        Grabar_Concepto()
        strCve = "004"
        strDes = "BANCOS"
        Grabar_Concepto()
        strCve = "005"
        strDes = "INVERSIONES TEMPORALES DE INMEDIATA REALIZACION"
        Grabar_Concepto()
        strCve = "006"
        strDes = "CUENTAS POR COBRAR"
        Grabar_Concepto()
        strCve = "007"
        strDes = "INVENTARIOS"
        Grabar_Concepto()
        strCve = "008"
        strDes = "DEUDORES DIVERSOS"
        Grabar_Concepto()
        strCve = "009"
        strDes = "ACTIVOS FIJOS"
        Grabar_Concepto()
        strCve = "010"
        strDes = "PASIVOS TOTALES"
        Grabar_Concepto()
        strCve = "011"
        strDes = "PASIVOS CIRCULANTES"
        Grabar_Concepto()
        strCve = "012"
        strDes = "CUENTAS POR PAGAR"
        Grabar_Concepto()
        strCve = "013"
        strDes = "DOCUMENTOS POR PAGAR"
        Grabar_Concepto()
        strCve = "014"
        strDes = "ACREEDORES DIVERSOS"
        Grabar_Concepto()
        strCve = "015"
        strDes = "CAPITAL TOTAL"
        Grabar_Concepto()
        strCve = "016"
        strDes = "CAPITAL CONTABLE"
        Grabar_Concepto()
        strCve = "017"
        strDes = "RESERVA LEGAL"
        Grabar_Concepto()
        strCve = "018"
        strDes = "RESULTADO DE EJERCICIOS ANTERIORES"
        Grabar_Concepto()
        strCve = "019"
        strDes = "RESULTADO DEL EJERCICIO"
        Grabar_Concepto()
        strCve = "020"
        strDes = "VENTAS"
        Grabar_Concepto()
        strCve = "021"
        strDes = "COSTO DE VENTAS"
        Grabar_Concepto()
        strCve = "022"
        strDes = "GASTOS"
        Grabar_Concepto()
        strCve = "023"
        strDes = "PRESTAMOS HIPOTECARIOS"
        Grabar_Concepto()
        strCve = "024"
        strDes = "BONOS U OBLIGACIONES POR PAGAR"
        Grabar_Concepto()
    End Sub
    ''' <summary>
    ''' strCve and strDes must be set before the call. Each row opens its own connection through
    ''' Actualiza_BDCnt.
    ''' </summary>
    Private Sub Grabar_Razon()
        ' For example, strCve "001" and strDes "RAZON CIRCULANTE" give INSERT INTO AnfRaf VALUES
        ' ('001','RAZON CIRCULANTE'). The positional VALUES relies on AnfRaf's two columns being
        ' in the order step 7 creates them.
        strVersion = "INSERT INTO AnfRaf VALUES (" & PreparaStr(strCve) & "," & PreparaStr(strDes) & ")"
        Actualiza_BDCnt()
    End Sub
    ''' <summary>
    ''' Positional insert matching AnfCta's four columns in the order step 7 creates them. With the
    ''' blanks Grabar_CatCon sets, the row for "003" becomes '003','CAJA',NULL,NULL.
    ''' </summary>
    Private Sub Grabar_Concepto()
        strVersion = "INSERT INTO AnfCta VALUES (" & _
            PreparaStr(strCve) & "," & _
            PreparaStr(strDes) & "," & _
            PreparaStr(strCtaContab) & "," & _
            PreparaStr(strDescContab) & ")"
        Actualiza_BDCnt()
    End Sub
    ''' <summary>
    ''' intMax must equal the number of Case branches in Asigna_CodigoAgrupador. An extra pass would
    ''' match no Case and reuse the previous code, and its insert would be dropped on the primary
    ''' key without notice.
    ''' </summary>
    Private Sub Alta_CodigoAgrupador()
        ' The connection string is reassigned because the preceding CREATE TABLE disposed
        ' cnnBDCnt. The connection then stays open through all passes of the loop.
        cnnBDCnt.ConnectionString = modstrcnnBDCnt
        cnnBDCnt.Open()
        ' intI is the class field, and Asigna_CodigoAgrupador reads it to pick the Case. The loop
        ' passes no argument.
        For intI = 1 To intMax
            Asigna_CodigoAgrupador()
            ' For example, intI = 221 leaves strCveX "65.10", strDesX "VIGILANCIA Y LIMPIEZA" and
            ' strSta "3", giving VALUES ('65.10','VIGILANCIA Y LIMPIEZA','3').
            strDatos = "INSERT INTO CntCatSat VALUES (" & _
                PreparaStr(strCveX) & "," & _
                PreparaStr(strDesX) & "," & _
                PreparaStr(strSta) & ")"
            ' Unlike the bank list, these inserts go straight to Actualiza_datosCnt2 without
            ' Alta_Registro, so no Beep sounds. A rejected row, such as one whose description
            ' exceeds char(80), is skipped without notice.
            Actualiza_datosCnt2()
        Next
        cnnBDCnt.Close()
        cmdDatos.Dispose()
    End Sub
    ''' <summary>
    ''' Each Case fills strCveX, strDesX and strSta for one CntCatSat row. The Case number fixes
    ''' only insert order, and CntCatSat_Cve is the key. Codes are text, so "65.10" and "65.2" are
    ''' unrelated keys to the table.
    ''' </summary>
    Private Sub Asigna_CodigoAgrupador()
        ' Cases that do not assign strSta keep this default "3". The values "0", "1" and "2" are
        ' always set explicitly. Case 3 stores "1" with "2", and Case 4 stores "1.1" with "3".
        strSta = "3"
        ' The Cases run from 1 to 280 without gaps, so every value the loop produces under intMax
        ' = 280 selects exactly one branch.
        Select Case intI
            ' Seven rows get status "0": ACTIVO, PASIVO, CAPITAL, INGRESOS, COSTOS, GASTOS and
            ' CUENTAS DE ORDEN, at Cases 1, 104, 169, 184, 200, 210 and 276.
            Case 1
                strCveX = "0"
                strDesX = "ACTIVO "
                strSta = "0"
            ' Four rows get status "1": Cases 2, 62, 105 and 151, with codes "0.0", "18.9", "36.9"
            ' and "47.9".
            Case 2
                strCveX = "0.0"
                strDesX = "ACTIVOS CIRCULANTES"
                strSta = "1"
            Case 3
                strCveX = "1"
                strDesX = "CAJA"
                strSta = "2"
            Case 4
                strCveX = "1.1"
                strDesX = "CAJA Y EFECTIVO"
            ' Cases 5 to 7 show the usual shape: a whole-number code with status "2", followed by
            ' its x.1 and x.2 sub-codes, which keep the default "3".
            Case 5
                strCveX = "2"
                strDesX = "BANCOS"
                strSta = "2"
            Case 6
                strCveX = "2.1"
                strDesX = "BANCOS NACIONALES"
            Case 7
                strCveX = "2.2"
                strDesX = "BANCOS EXTRANJEROS"
            Case 8
                strCveX = "3"
                strDesX = "INVERSIONES"
                strSta = "2"
            Case 9
                strCveX = "3.1"
                strDesX = "INVERSIONES EN VALORES"
            Case 10
                strCveX = "3.2"
                strDesX = "INVERSIONES TEMPORALES"
            Case 11
                strCveX = "4"
                strDesX = "CLIENTES"
                strSta = "2"
            Case 12
                strCveX = "4.1"
                strDesX = "CLIENTES NACIONALES"
            Case 13
                strCveX = "4.2"
                strDesX = "CLIENTES EXTRANJEROS"
            Case 14
                strCveX = "4.3"
                strDesX = "PARTES RELACIONADAS"
            Case 15
                strCveX = "5"
                strDesX = "CUENTAS POR COBRAR"
                strSta = "2"
            Case 16
                strCveX = "5.1"
                strDesX = "DOCUMENTOS POR COBRAR CORTO PLAZO"
            Case 17
                strCveX = "5.2"
                strDesX = "PARTES RELACIONADAS"
            Case 18
                strCveX = "5.3"
                strDesX = "INTERESES POR COBRAR"
            Case 19
                strCveX = "6"
                strDesX = "TITULOS DE CREDITO"
                strSta = "2"
            Case 20
                strCveX = "6.1"
                strDesX = "TITULOS DE CREDITO"
            Case 21
                strCveX = "7"
                strDesX = "CREDITOS OTORGADOS"
                strSta = "2"
            Case 22
                strCveX = "7.1"
                strDesX = "CREDITOS OTORGADOS"
            Case 23
                strCveX = "8"
                strDesX = "DEUDORES DIVERSOS"
                strSta = "2"
            Case 24
                strCveX = "8.1"
                strDesX = "FUNCIONARIOS Y EMPLEADOS"
            Case 25
                strCveX = "8.2"
                strDesX = "SOCIOS Y ACCIONISTAS"
            Case 26
                strCveX = "8.3"
                strDesX = "PARTES RELACIONADAS"
            Case 27
                strCveX = "8.4"
                strDesX = "OTROS DEUDORES DIVERSOS"
            Case 28
                strCveX = "9"
                strDesX = "ESTIMACION DE CUENTAS INCOBRABLES"
                strSta = "2"
            Case 29
                strCveX = "9.1"
                strDesX = "ESTIMACION DE CUENTAS INCOBRABLES"
            Case 30
                strCveX = "10"
                strDesX = "PAGOS ANTICIPADOS"
                strSta = "2"
            Case 31
                strCveX = "10.1"
                strDesX = "SEGUROS Y FIANZAS PAGADAS POR ANTICIPADO"
            Case 32
                strCveX = "10.2"
                strDesX = "RENTAS PAGADAS POR ANTICIPADO"
            Case 33
                strCveX = "10.3"
                strDesX = "INTERESES PAGADOS POR ANTICIPADO"
            Case 34
                strCveX = "10.4"
                strDesX = "OTROS PAGOS ANTICIPADOS"
            Case 35
                strCveX = "11"
                strDesX = "IMPUESTOS A FAVOR"
                strSta = "2"
            Case 36
                strCveX = "11.1"
                strDesX = "IVA A FAVOR"
            Case 37
                strCveX = "11.2"
                strDesX = "ISR A FAVOR"
            Case 38
                strCveX = "11.3"
                strDesX = "IETU A FAVOR"
            Case 39
                strCveX = "11.4"
                strDesX = "IDE A FAVOR"
            Case 40
                strCveX = "11.5"
                strDesX = "IA A FAVOR"
            Case 41
                strCveX = "11.6"
                strDesX = "OTROS IMPUESTOS A FAVOR"
            Case 42
                strCveX = "12"
                strDesX = "PAGOS PROVISIONALES"
                strSta = "2"
            Case 43
                strCveX = "12.1"
                strDesX = "PAGOS PROVISIONALES DE ISR"
            Case 44
                strCveX = "13"
                strDesX = "INVENTARIOS"
                strSta = "2"
            Case 45
                strCveX = "13.1"
                strDesX = "INVENTARIOS"
            Case 46
                strCveX = "14"
                strDesX = "OBRAS EN PROCESO"
                strSta = "2"
            Case 47
                strCveX = "14.1"
                strDesX = "OBRAS EN PROCESO"
            Case 48
                strCveX = "15"
                strDesX = "IMPUESTOS ACREDITABLES PAGADOS"
                strSta = "2"
            Case 49
                strCveX = "15.1"
                strDesX = "IVA ACREDITABLE PAGADO"
            Case 50
                strCveX = "15.2"
                strDesX = "IVA ACREDITABLE DE IMPORTACION PAGADO"
            Case 51
                strCveX = "15.3"
                strDesX = "IEPS ACREDITABLE PAGADO"
            Case 52
                strCveX = "15.4"
                strDesX = "IEPS PAGADO EN IMPORTACION"
            Case 53
                strCveX = "16"
                strDesX = "IMPUESTOS ACREDITABLES POR PAGAR"
                strSta = "2"
            Case 54
                strCveX = "16.1"
                strDesX = "IVA PENDIENTE DE PAGO"
            Case 55
                strCveX = "16.2"
                strDesX = "IVA DE IMPORTACION PENDIENTE DE PAGO"
            Case 56
                strCveX = "16.3"
                strDesX = "IEPS PENDIENTE DE PAGO"
            Case 57
                strCveX = "16.4"
                strDesX = "IEPS PENDIENTE DE PAGO EN IMPORTACION"
            Case 58
                strCveX = "17"
                strDesX = "ANTICIPO A PROVEEDORES"
                strSta = "2"
            Case 59
                strCveX = "17.1"
                strDesX = "ANTICIPO A PROVEEDORES"
            Case 60
                strCveX = "18"
                strDesX = "OTROS ACTIVOS CIRCULANTES"
                strSta = "2"
            Case 61
                strCveX = "18.1"
                strDesX = "OTROS ACTIVOS CIRCULANTES"
            ' "18.9" carries status "1", while Case 220's "65.9" and Case 262's "69.9" keep "3".
            ' Status is fixed per Case and cannot be derived from the shape of the code.
            Case 62
                strCveX = "18.9"
                strDesX = "ACTIVOS NO CIRCULANTES"
                strSta = "1"
            Case 63
                strCveX = "19"
                strDesX = "TERRENOS"
                strSta = "2"
            Case 64
                strCveX = "19.1"
                strDesX = "TERRENOS"
            Case 65
                strCveX = "20"
                strDesX = "EDIFICIOS"
                strSta = "2"
            Case 66
                strCveX = "20.1"
                strDesX = "EDIFICIOS"
            Case 67
                strCveX = "21"
                strDesX = "MAQUINARIA Y EQUIPO"
                strSta = "2"
            Case 68
                strCveX = "21.1"
                strDesX = "MAQUINARIA Y EQUIPO"
            Case 69
                strCveX = "22"
                strDesX = "EQUIPO DE TRANSPORTE"
                strSta = "2"
            Case 70
                strCveX = "22.1"
                strDesX = "EQUIPO DE TRANSPORTE"
            Case 71
                strCveX = "23"
                strDesX = "MOBILIARIO Y EQUIPO DE OFICINA"
                strSta = "2"
            Case 72
                strCveX = "23.1"
                strDesX = "MOBILIARIO Y EQUIPO DE OFICINA"
            Case 73
                strCveX = "24"
                strDesX = "EQUIPO DE COMPUTO"
                strSta = "2"
            Case 74
                strCveX = "24.1"
                strDesX = "EQUIPO DE COMPUTO"
            Case 75
                strCveX = "25"
                strDesX = "DEPRECIACION ACUMULADA"
                strSta = "2"
            Case 76
                strCveX = "25.1"
                strDesX = "DEPRECIACION ACUMULADA DE EDIFICIOS"
            Case 77
                strCveX = "25.2"
                strDesX = "DEPRECIACION ACUMULADA DE MAQUINARIA Y EQUIPO"
            Case 78
                strCveX = "25.3"
                strDesX = "DEPRECIACION ACUMULADA DE EUIPO DE TRANSPORTE"
            Case 79
                strCveX = "25.4"
                strDesX = "DEPRECIAICON ACUMULADA DE MOBILIARIO Y EQUIPO"
            Case 80
                strCveX = "25.5"
                strDesX = "DEPRECIACION ACUMULADA DE EQUIPO DE COMPUTO"
            Case 81
                strCveX = "25.6"
                strDesX = "DEPRECIACION ACUMULADA DE OTROS ACTIVOS"
            Case 82
                strCveX = "26"
                strDesX = "ADAPTACIONES Y MEJORAS"
                strSta = "2"
            Case 83
                strCveX = "26.1"
                strDesX = "ADAPTACIONES Y MEJORAS"
            Case 84
                strCveX = "27"
                strDesX = "GASTOS PRE OPERATIVOS"
                strSta = "2"
            Case 85
                strCveX = "27.1"
                strDesX = "GASTOS PRE OPERATIVOS"
            Case 86
                strCveX = "28"
                strDesX = "GASTOS DE INSTALACION"
                strSta = "2"
            Case 87
                strCveX = "28.1"
                strDesX = "GASTOS DE INSTALACION"
            Case 88
                strCveX = "29"
                strDesX = "GASTOS DE ORGANIZACION"
                strSta = "2"
            Case 89
                strCveX = "29.1"
                strDesX = "GASTOS DE ORGANIZACION"
            Case 90
                strCveX = "30"
                strDesX = "INVESTIGACION Y DESARROLLO DE MERCADO"
                strSta = "2"
            Case 91
                strCveX = "30.1"
                strDesX = "INVESTIGACION Y DESARROLLO DE MERCADO"
            Case 92
                strCveX = "31"
                strDesX = "MARCAS Y PATENTES"
                strSta = "2"
            Case 93
                strCveX = "31.1"
                strDesX = "MARCAS Y PATENTES"
            Case 94
                strCveX = "32"
                strDesX = "DEPOSITOS EN GARANTIA"
                strSta = "2"
            Case 95
                strCveX = "32.1"
                strDesX = "DEPOSITOS EN GARANTIA"
            Case 96
                strCveX = "33"
                strDesX = "CREDITO MERCANTIL"
                strSta = "2"
            Case 97
                strCveX = "33.1"
                strDesX = "CREDITO MERCANTIL"
            Case 98
                strCveX = "34"
                strDesX = "IMPUESTOS DIFERIDOS"
                strSta = "2"
            Case 99
                strCveX = "34.1"
                strDesX = "IMPUESTOS DIFERIDOS"
            Case 100
                strCveX = "35"
                strDesX = "CUENTAS POR COBRAR A LARGO PLAZO"
                strSta = "2"
            Case 101
                strCveX = "35.1"
                strDesX = "CUENTAS POR COBRAR A LARGO PLAZO"
            Case 102
                strCveX = "36"
                strDesX = "OTROS ACTIVOS NO CIRCULANTES"
                strSta = "2"
            Case 103
                strCveX = "36.1"
                strDesX = "OTROS ACTIVOS NO CIRCULANTES"
            ' "36.8" and "36.9" at Cases 104 and 105 sit between "36.1" and "37" both in Case
            ' order and in text order.
            Case 104
                strCveX = "36.8"
                strDesX = "PASIVO"
                strSta = "0"
            Case 105
                strCveX = "36.9"
                strDesX = "PASIVOS CIRCULANTES"
                strSta = "1"
            Case 106
                strCveX = "37"
                strDesX = "PROVEEDORES"
                strSta = "2"
            Case 107
                strCveX = "37.1"
                strDesX = "PROVEEDORES NACIONALES"
            Case 108
                strCveX = "37.2"
                strDesX = "PROVEEDORES EXTRANJEROS"
            Case 109
                strCveX = "37.3"
                strDesX = "PARTES RELACIONADAS"
            Case 110
                strCveX = "38"
                strDesX = "CUENTAS POR PAGAR A CORTO PLAZO"
                strSta = "2"
            Case 111
                strCveX = "38.1"
                strDesX = "DOCUMENTOS POR PAGAR"
            Case 112
                strCveX = "38.2"
                strDesX = "DOCUMENTOS POR PAGAR BANCARIOS"
            Case 113
                strCveX = "38.3"
                strDesX = "DIVIDENDOS POR PAGAR"
            Case 114
                strCveX = "38.4"
                strDesX = "PARTES RELACIONADAS"
            Case 115
                strCveX = "38.5"
                strDesX = "INTERESES POR PAGAR"
            Case 116
                strCveX = "39"
                strDesX = "ACREEDORES DIVERSOS"
                strSta = "2"
            Case 117
                strCveX = "39.1"
                strDesX = "SOCIOS, ACCIONISTAS O REPRESENTANTE LEGAL"
            Case 118
                strCveX = "39.2"
                strDesX = "PARTES RELACIONADAS"
            Case 119
                strCveX = "39.3"
                strDesX = "OTROS ACREEDORES DIVERSOS"
            Case 120
                strCveX = "40"
                strDesX = "ANTICIPO DE CLIENTES"
                strSta = "2"
            Case 121
                strCveX = "40.1"
                strDesX = "ANTICIPO DE CLIENTES"
            Case 122
                strCveX = "41"
                strDesX = "IMPUESTOS TRASLADADOS"
                strSta = "2"
            Case 123
                strCveX = "41.1"
                strDesX = "IVA TRASLADADO"
            Case 124
                strCveX = "41.2"
                strDesX = "IEPS TRASLADADO"
            Case 125
                strCveX = "42"
                strDesX = "IMPUESTOS TRASLADADOS COBRADOS"
                strSta = "2"
            Case 126
                strCveX = "42.1"
                strDesX = "IVA TRASLADADO COBRADO"
            Case 127
                strCveX = "42.2"
                strDesX = "IEPS TRASLADADO COBRADO"
            Case 128
                strCveX = "43"
                strDesX = "IMPUESTOS TRASLADADOS NO COBRADOS"
                strSta = "2"
            Case 129
                strCveX = "43.1"
                strDesX = "IVA TRASLADADO NO COBRADO"
            Case 130
                strCveX = "43.2"
                strDesX = "IEPS TRASLADADO NO COBRADO"
            Case 131
                strCveX = "44"
                strDesX = "IMPUESTOS Y DERECHOS POR PAGAR"
                strSta = "2"
            Case 132
                strCveX = "44.1"
                strDesX = "IVA POR PAGAR"
            Case 133
                strCveX = "44.2"
                strDesX = "IEPS POR PAGAR"
            Case 134
                strCveX = "44.3"
                strDesX = "ISR POR PAGAR"
            Case 135
                strCveX = "44.4"
                strDesX = "PTU POR PAGAR"
            Case 136
                strCveX = "44.5"
                strDesX = "IETU POR PAGAR"
            Case 137
                strCveX = "44.6"
                strDesX = "IMPUESTOS ESTATALES Y MUNICIPALES POR PAGAR"
            Case 138
                strCveX = "44.7"
                strDesX = "OTROS IMPUESTOS POR PAGAR"
            Case 139
                strCveX = "44.8"
                strDesX = "DERECHOS POR PAGAR"
            Case 140
                strCveX = "45"
                strDesX = "IMPUESTOS RETENIDOS"
                strSta = "2"
            Case 141
                strCveX = "45.1"
                strDesX = "RETENCIONES SALARIOS Y ASIMILADOS"
            Case 142
                strCveX = "45.2"
                strDesX = "RETENCIONES IVA"
            Case 143
                strCveX = "45.3"
                strDesX = "RETENCIONES ARRENDAMIENTO ISR"
            Case 144
                strCveX = "45.4"
                strDesX = "RETENCIONES SERVICIOS PROFESIONALES ISR"
            Case 145
                strCveX = "45.5"
                strDesX = "RETENCIONES DIVIDENDOS"
            Case 146
                strCveX = "45.6"
                strDesX = "OTRAS RETENCIONES"
            Case 147
                strCveX = "46"
                strDesX = "PAGOS POR TERCEROS"
                strSta = "2"
            Case 148
                strCveX = "46.1"
                strDesX = "PAGOS POR TERCEROS"
            Case 149
                strCveX = "47"
                strDesX = "OTROS PASIVOS CIRCULANTES"
                strSta = "2"
            Case 150
                strCveX = "47.1"
                strDesX = "OTROS PASIVOS CIRCULANTES"
            Case 151
                strCveX = "47.9"
                strDesX = "PASIVOS NO CIRCULANTES"
                strSta = "1"
            Case 152
                strCveX = "48"
                strDesX = "ACREEDORES A LARGO PLAZO"
                strSta = "2"
            Case 153
                strCveX = "48.1"
                strDesX = "SOCIOS, ACCIONISTAS O REPRESENTANTE LEGAL"
            Case 154
                strCveX = "48.2"
                strDesX = "PARTES RELACIONADAS"
            Case 155
                strCveX = "48.3"
                strDesX = "OTROS ACREEDORES A LARGO PLAZO"
            Case 156
                strCveX = "49"
                strDesX = "CUENTAS POR PAGAR A LARGO PLAZO"
                strSta = "2"
            Case 157
                strCveX = "49.1"
                strDesX = "DOCUMENTOS POR PAGAR A LARGO PLAZO"
            Case 158
                strCveX = "49.2"
                strDesX = "DOCUMENTOS POR PAGAR BANCARIOS A LARGO PLAZO"
            Case 159
                strCveX = "49.3"
                strDesX = "PARTES RELACIONADAS"
            Case 160
                strCveX = "49.4"
                strDesX = "HIPOTECAS PO PAGAR"
            Case 161
                strCveX = "49.5"
                strDesX = "INTERESES POR PAGAR A LARGO PLAZO"
            Case 162
                strCveX = "50"
                strDesX = "COBROS ANTICIPADOS"
                strSta = "2"
            Case 163
                strCveX = "50.1"
                strDesX = "RENTAS COBRADAS POR ANTICIPADO"
            Case 164
                strCveX = "50.2"
                strDesX = "INTERESES COBRADOS POR ANTICIPADO"
            Case 165
                strCveX = "50.3"
                strDesX = "FACTORAJE FINANCIERO"
            Case 166
                strCveX = "50.4"
                strDesX = "OTROS COBROS POR ANTICIPADO"
            Case 167
                strCveX = "51"
                strDesX = "OTROS PASIVOS A LARGO PLAZO"
                strSta = "2"
            Case 168
                strCveX = "51.1"
                strDesX = "OTROS PASIVOS A LARGO PLAZO"
            Case 169
                strCveX = "51.9"
                strDesX = "CAPITAL"
                strSta = "0"
            Case 170
                strCveX = "52"
                strDesX = "CAPITAL SOCIAL"
                strSta = "2"
            Case 171
                strCveX = "52.1"
                strDesX = "CAPITAL FIJO"
            Case 172
                strCveX = "52.2"
                strDesX = "CAPITAL VARIABLE"
            Case 173
                strCveX = "52.3"
                strDesX = "APORTACIONES PARA FUTUROS AUMENTOS DE CAPITAL"
            Case 174
                strCveX = "53"
                strDesX = "RESERVA LEGAL"
                strSta = "2"
            Case 175
                strCveX = "53.1"
                strDesX = "RESERVA LEGAL"
            Case 176
                strCveX = "54"
                strDesX = "RESULTADO DEL EJERCICIO"
                strSta = "2"
            Case 177
                strCveX = "54.1"
                strDesX = "UTILIDAD DEL EJERCICIO"
            Case 178
                strCveX = "54.2"
                strDesX = "PERDIDA DEL EJERCICIO"
            Case 179
                strCveX = "55"
                strDesX = "RESULTADO DE EJERCICIOS ANTERIORES"
                strSta = "2"
            Case 180
                strCveX = "55.1"
                strDesX = "UTILIDAD DE EJERCICIOS ANTERIORES"
            Case 181
                strCveX = "55.2"
                strDesX = "PERDIDA DE EJERCICIOS ANTERIORES"
            Case 182
                strCveX = "56"
                strDesX = "OTRAS CUENTAS DE CAPITAL"
                strSta = "2"
            Case 183
                strCveX = "56.1"
                strDesX = "OTRAS CUENTAS DE CAPITAL"
            Case 184
                strCveX = "56.9"
                strDesX = "INGRESOS"
                strSta = "0"
            Case 185
                strCveX = "57"
                strDesX = "VENTAS"
                strSta = "2"
            Case 186
                strCveX = "57.1"
                strDesX = "VENTAS GRAVADAS A TASA GENERAL CONTADO"
            Case 187
                strCveX = "57.2"
                strDesX = "VENTAS GRAVADAS A TASA GENERAL CREDITO"
            Case 188
                strCveX = "57.3"
                strDesX = "VENTAS GRAVADAS AL 0% CONTADO"
            Case 189
                strCveX = "57.4"
                strDesX = "VENTAS GRAVADAS AL 0% CREDITO"
            Case 190
                strCveX = "57.5"
                strDesX = "VENTAS EXENTAS CONTADO"
            Case 191
                strCveX = "57.6"
                strDesX = "VENTAS EXENTAS CREDITO"
            Case 192
                strCveX = "58"
                strDesX = "DEVOLUCIONES, DESCUENTOS Y REBAJAS SOBRE VENTAS"
                strSta = "2"
            Case 193
                strCveX = "58.1"
                strDesX = "DEVOLUCIONES, DESCUNTOS Y REBAJAS SOBRE VENTAS A TASA GENERAL"
            Case 194
                strCveX = "58.2"
                strDesX = "DEVOLUCIONES, DESCUENTOS Y REBAJAS SOBRE VENTAS AL 0%"
            Case 195
                strCveX = "58.3"
                strDesX = "DEVOLUCIONES, DESCUENTOS Y REBAJAS SOBRE VENTAS EXENTAS"
            Case 196
                strCveX = "59"
                strDesX = "PRODUCTOS FINANCIEROS"
                strSta = "2"
            Case 197
                strCveX = "59.1"
                strDesX = "PRODUCTOS FINANCIEROS"
            Case 198
                strCveX = "60"
                strDesX = "OTROS INGRESOS"
                strSta = "2"
            Case 199
                strCveX = "60.1"
                strDesX = "OTROS INGRESOS"
            Case 200
                strCveX = "60.9"
                strDesX = "COSTOS"
                strSta = "0"
            Case 201
                strCveX = "61"
                strDesX = "COSTO DE VENTAS"
                strSta = "2"
            Case 202
                strCveX = "61.1"
                strDesX = "COSTO DE VENTAS"
            Case 203
                strCveX = "62"
                strDesX = "COMPRAS"
                strSta = "2"
            Case 204
                strCveX = "62.1"
                strDesX = "COMPRAS NACIONALES"
            Case 205
                strCveX = "62.2"
                strDesX = "COMPRAS AL EXTRANJERO"
            Case 206
                strCveX = "63"
                strDesX = "DEVOLUCIONES, DESCUENTOS Y REBAJAS SOBRE COMPRAS"
                strSta = "2"
            Case 207
                strCveX = "63.1"
                strDesX = "DEVOLUCIONES, DESCUENTOS Y REBAJAS SOBRE COMPRAS"
            Case 208
                strCveX = "64"
                strDesX = "OTRAS CUENTAS DE COSTOS"
                strSta = "2"
            Case 209
                strCveX = "64.1"
                strDesX = "OTRAS CUENTAS DE COSTOS"
            Case 210
                strCveX = "64.9"
                strDesX = "GASTOS"
                strSta = "0"
            Case 211
                strCveX = "65"
                strDesX = "GASTOS GENERALES"
                strSta = "2"
            Case 212
                strCveX = "65.1"
                strDesX = "GASTOS GENERALES"
            Case 213
                strCveX = "65.2"
                strDesX = "COMBUSTIBLES Y LUBRICANTES"
            Case 214
                strCveX = "65.3"
                strDesX = "CORREOS"
            Case 215
                strCveX = "65.4"
                strDesX = "INTERNET"
            Case 216
                strCveX = "65.5"
                strDesX = "VIATICOS Y GASTOS DE VIAJE"
            Case 217
                strCveX = "65.6"
                strDesX = "GASTOS DE REPRESENTACION"
            Case 218
                strCveX = "65.7"
                strDesX = "TELEFONO"
            Case 219
                strCveX = "65.8"
                strDesX = "AGUA"
            Case 220
                strCveX = "65.9"
                strDesX = "ELECTRICIDAD"
            Case 221
                strCveX = "65.10"
                strDesX = "VIGILANCIA Y LIMPIEZA"
            Case 222
                strCveX = "65.11"
                strDesX = "MATERIALES DE OFICINA"
            Case 223
                strCveX = "65.12"
                strDesX = "GASTOS LEGALES"
            Case 224
                strCveX = "65.13"
                strDesX = "MANTENIMIENTO Y CONSERVACION"
            Case 225
                strCveX = "65.14"
                strDesX = "SEGUROS Y FIANZAS"
            Case 226
                strCveX = "65.15"
                strDesX = "GASTOS NO DEDUCIBLES"
            Case 227
                strCveX = "65.16"
                strDesX = "OTROS IMPUESTOS Y DERECHOS"
            Case 228
                strCveX = "65.17"
                strDesX = "RECARGOS FISCALES"
            Case 229
                strCveX = "65.18"
                strDesX = "CUENTAS Y SUSCRIPCIONES"
            Case 230
                strCveX = "65.19"
                strDesX = "PROPAGANDA Y PUBLICIDAD"
            Case 231
                strCveX = "65.20"
                strDesX = "FOTOCOPIADO"
            Case 232
                strCveX = "65.21"
                strDesX = "DONATIVOS"
            Case 233
                strCveX = "65.22"
                strDesX = "ASISTENCIA TECNICA"
            Case 234
                strCveX = "65.23"
                strDesX = "FLETES"
            Case 235
                strCveX = "65.24"
                strDesX = "IMPUESTO DE IMPORTACION"
            Case 236
                strCveX = "65.25"
                strDesX = "IMPUESTO DE EXPORTACION"
            Case 237
                strCveX = "65.26"
                strDesX = "REGALIAS SIN RETENCION"
            Case 238
                strCveX = "65.27"
                strDesX = "REGALIAS SUJETAS AL 5%"
            Case 239
                strCveX = "65.28"
                strDesX = "REGALIAS SUJETAS AL 10%"
            Case 240
                strCveX = "65.29"
                strDesX = "REGALIAS SUJETAS AL 25%"
            Case 241
                strCveX = "65.30"
                strDesX = "REGALIAS SUJETAS AL 30%"
            Case 242
                strCveX = "65.31"
                strDesX = "COMISIONES SOBRE VENTAS"
            Case 243
                strCveX = "65.32"
                strDesX = "PATENTES Y MARCAS"
            Case 244
                strCveX = "65.33"
                strDesX = "MATERIAS PRIMAS DE PRODUCCION"
            Case 245
                strCveX = "65.34"
                strDesX = "MATERIALES AUXILIARES DE PRODUCCION"
            Case 246
                strCveX = "65.35"
                strDesX = "COMISIONES BANCARIAS"
            Case 247
                strCveX = "66"
                strDesX = "GASTOS DE VENTAS"
                strSta = "2"
            Case 248
                strCveX = "66.1"
                strDesX = "GASTOS DE VENTAS"
            Case 249
                strCveX = "67"
                strDesX = "GASTOS DE ADMINISTRACION"
                strSta = "2"
            Case 250
                strCveX = "67.1"
                strDesX = "GASTOS DE ADMINISTRACION"
            Case 251
                strCveX = "68"
                strDesX = "GASTOS FINANCIEROS"
                strSta = "2"
            Case 252
                strCveX = "68.1"
                strDesX = "GASTOS FINANCIEROS"
            Case 253
                strCveX = "69"
                strDesX = "OTROS GASTOS"
                strSta = "2"
            Case 254
                strCveX = "69.1"
                strDesX = "PERDIDA EN VENTA DE TERRENOS"
            Case 255
                strCveX = "69.2"
                strDesX = "PERDIDA EN VENTA DE EDIFICIOS Y CONSTRUCCIONES"
            Case 256
                strCveX = "69.3"
                strDesX = "PERDIDA EN VENTA DE MAQUINARIA"
            Case 257
                strCveX = "69.4"
                strDesX = "PERDIDA EN VENTA DE EQUIPO DE TRANSPORTE"
            Case 258
                strCveX = "69.5"
                strDesX = "PERDIDA EN VENTA DE MOBILIARIO Y EQUIPO"
            Case 259
                strCveX = "69.6"
                strDesX = "PERDIDA EN VENTA DE EQUIPO DE COMPUTO"
            Case 260
                strCveX = "69.7"
                strDesX = "PERDIDA EN ENAJENACION DE ACCIONES"
            Case 261
                strCveX = "69.8"
                strDesX = "PERDIDA POR DETERIORO DE ACTIVOS"
            Case 262
                strCveX = "69.9"
                strDesX = "OTROS"
            Case 263
                strCveX = "70"
                strDesX = "PARTICIPACION DE LOS TRABAJADORES EN LAS UTILIDADES"
                strSta = "2"
            Case 264
                strCveX = "70.1"
                strDesX = "PARTICIPACION DE LOS TRABAJADORES EN LAS UTILIDADES"
            Case 265
                strCveX = "71"
                strDesX = "GASTOS NO DEDUCIBLES"
                strSta = "2"
            Case 266
                strCveX = "71.1"
                strDesX = "GASTOS NO DEDUCIBLES"
            Case 267
                strCveX = "72"
                strDesX = "DEPRECIACION CONTABLE"
                strSta = "2"
            Case 268
                strCveX = "72.1"
                strDesX = "DEPRECIACION CONTABLE DE EDIFICIOS"
            Case 269
                strCveX = "72.2"
                strDesX = "DEPRECIACION CONTABLE DE MAQUINARIA Y EQUIPO"
            Case 270
                strCveX = "72.3"
                strDesX = "DEPRECIACION CONTABLE DE EQUIPO DE TRANSPORTE"
            Case 271
                strCveX = "72.4"
                strDesX = "DEPRECIACION CONTABLE DE MOBILIARIO Y EQUIPO"
            Case 272
                strCveX = "72.5"
                strDesX = "DEPRECIACION CONTABLE DE EQUIPO DE COMPUTO"
            Case 273
                strCveX = "72.6"
                strDesX = "DEPRECIACION CONTABLE DE OTROS EQUIPOS"
            Case 274
                strCveX = "73"
                strDesX = "AMORTIZACION CONTABLE"
                strSta = "2"
            Case 275
                strCveX = "73.1"
                strDesX = "AMORTIZACION CONTABLE"
            Case 276
                strCveX = "73.9"
                strDesX = "CUENTAS DE ORDEN"
                strSta = "0"
            Case 277
                strCveX = "74"
                strDesX = "CUCA"
                strSta = "2"
            Case 278
                strCveX = "74.1"
                strDesX = "CUCA"
            Case 279
                strCveX = "75"
                strDesX = "CUFIN"
                strSta = "2"
            ' Case 280 is the last branch, matching intMax. Adding a row means adding Case 281 and
            ' raising intMax at the same time.
            Case 280
                strCveX = "75.1"
                strDesX = "CUFIN"
        End Select
    End Sub
    ''' <summary>
    ''' Builds a SQL literal. A blank or all-space value gives the unquoted word NULL. Otherwise
    ''' single quotes are doubled and the trimmed value is quoted, so " A'B " becomes 'A''B'.
    ''' Integer arguments are converted to text first, so 16 gives '16' and 0 gives '0', never NULL.
    ''' A Nothing argument throws on Trim.
    ''' </summary>
    Private Function PreparaStr(ByVal strValor As String) As String
        ' The test uses the trimmed value, so "   " gives NULL. A non-blank value keeps its inner
        ' spaces, so " A B " becomes 'A B'.
        If strValor.Trim = "" Then
            Return "NULL"
        End If
        ' Quotes are doubled before the final Trim, which removes only spaces at the ends, so the
        ' doubled quotes stay intact: "O'" becomes "O''" and then 'O'''.
        strValor = Replace(strValor, "'", "''")
        Return "'" & strValor.Trim & "'"
    End Function
    ''' <summary>
    ''' Fills slots 1 to 92. Slot 0 is never used. Each code becomes ChpSatBan_Cve, the primary key,
    ''' so codes must be unique, or Alta_Registro drops the repeat silently. Order in the list need
    ''' not follow code order.
    ''' </summary>
    Private Sub Asignar_Bancos()
        ' Each slot pairs a three-character code, sized for ChpSatBan_Cve char(3), with a
        ' description for ChpSatBan_Nom char(80). Both arrays must be filled at the same index.
        strCveBS(1) = "002"
        strDesBS(1) = "BANAMEX"
        strCveBS(2) = "006"
        strDesBS(2) = "BANCOMEXT"
        strCveBS(3) = "009"
        strDesBS(3) = "BANOBRAS"
        strCveBS(4) = "012"
        strDesBS(4) = "BBVA BANCOMER"
        strCveBS(5) = "014"
        strDesBS(5) = "SANTANDER"
        strCveBS(6) = "019"
        strDesBS(6) = "BANJERCITO"
        strCveBS(7) = "021"
        strDesBS(7) = "HSBC"
        strCveBS(8) = "030"
        strDesBS(8) = "BAJIO"
        strCveBS(9) = "032"
        strDesBS(9) = "IXE"
        strCveBS(10) = "036"
        strDesBS(10) = "INBURSA"
        strCveBS(11) = "037"
        strDesBS(11) = "INTERACCIONES"
        strCveBS(12) = "042"
        strDesBS(12) = "MIFEL"
        strCveBS(13) = "044"
        strDesBS(13) = "SCOTIABANK"
        strCveBS(14) = "058"
        strDesBS(14) = "BANREGIO"
        strCveBS(15) = "059"
        strDesBS(15) = "INVEX"
        strCveBS(16) = "060"
        strDesBS(16) = "BANSI"
        strCveBS(17) = "062"
        strDesBS(17) = "AFIRME"
        strCveBS(18) = "072"
        strDesBS(18) = "BANORTE"
        strCveBS(19) = "102"
        strDesBS(19) = "THE ROYAL BANK"
        strCveBS(20) = "103"
        strDesBS(20) = "AMERICAN EXPRESS"
        strCveBS(21) = "106"
        strDesBS(21) = "BAMSA"
        strCveBS(22) = "108"
        strDesBS(22) = "TOKYO"
        strCveBS(23) = "110"
        strDesBS(23) = "JP MORGAN"
        strCveBS(24) = "112"
        strDesBS(24) = "BMONEX"
        strCveBS(25) = "113"
        strDesBS(25) = "VE PR MAS"
        strCveBS(26) = "116"
        strDesBS(26) = "ING"
        strCveBS(27) = "124"
        strDesBS(27) = "DEUTSCHE"
        strCveBS(28) = "126"
        strDesBS(28) = "CREDIT SUISSE"
        strCveBS(29) = "127"
        strDesBS(29) = "AZTECA"
        strCveBS(30) = "128"
        strDesBS(30) = "AUTOFIN"
        strCveBS(31) = "129"
        strDesBS(31) = "BARCLAYS"
        strCveBS(32) = "130"
        strDesBS(32) = "COMPARTAMOS"
        strCveBS(33) = "131"
        strDesBS(33) = "BANCO FAMSA"
        strCveBS(34) = "132"
        strDesBS(34) = "BMULTIVA"
        strCveBS(35) = "133"
        strDesBS(35) = "ACTINVER"
        strCveBS(36) = "134"
        strDesBS(36) = "WAL-MART"
        strCveBS(37) = "135"
        strDesBS(37) = "NAFIN"
        strCveBS(38) = "136"
        strDesBS(38) = "INTERBANCO"
        strCveBS(39) = "137"
        strDesBS(39) = "BANCOPPEL"
        strCveBS(40) = "138"
        strDesBS(40) = "ABC CAPITAL"
        strCveBS(41) = "139"
        strDesBS(41) = "UBS BANK"
        strCveBS(42) = "140"
        strDesBS(42) = "CONSUBANCO"
        strCveBS(43) = "141"
        strDesBS(43) = "VOLKSWAGEN"
        strCveBS(44) = "143"
        strDesBS(44) = "CIBANCO"
        strCveBS(45) = "145"
        strDesBS(45) = "BBASE"
        strCveBS(46) = "166"
        strDesBS(46) = "BANSEFI"
        strCveBS(47) = "168"
        strDesBS(47) = "HIPOTECARIA FEDERAL"
        strCveBS(48) = "600"
        strDesBS(48) = "MONEXCB"
        strCveBS(49) = "601"
        strDesBS(49) = "GBM"
        strCveBS(50) = "602"
        strDesBS(50) = "MASARI"
        strCveBS(51) = "605"
        strDesBS(51) = "VALUE"
        strCveBS(52) = "606"
        strDesBS(52) = "ESTRUCTURADORES"
        strCveBS(53) = "607"
        strDesBS(53) = "TIBER"
        strCveBS(54) = "608"
        strDesBS(54) = "VECTOR"
        strCveBS(55) = "610"
        strDesBS(55) = "B&B"
        strCveBS(56) = "614"
        strDesBS(56) = "ACCIVAL"
        strCveBS(57) = "615"
        strDesBS(57) = "MERRIL LYNCH"
        strCveBS(58) = "616"
        strDesBS(58) = "FINAMEX"
        strCveBS(59) = "617"
        strDesBS(59) = "VALMEX"
        strCveBS(60) = "618"
        strDesBS(60) = "UNICA"
        strCveBS(61) = "619"
        strDesBS(61) = "MAPFRE"
        strCveBS(62) = "620"
        strDesBS(62) = "PROFUTURO"
        strCveBS(63) = "621"
        strDesBS(63) = "CB ACTINVER"
        strCveBS(64) = "622"
        strDesBS(64) = "OACTIN"
        strCveBS(65) = "623"
        strDesBS(65) = "SKANDIA"
        strCveBS(66) = "626"
        strDesBS(66) = "CBDEUTSCHE"
        strCveBS(67) = "627"
        strDesBS(67) = "ZURICH"
        strCveBS(68) = "628"
        strDesBS(68) = "ZURICHVI"
        strCveBS(69) = "629"
        strDesBS(69) = "SU CASITA"
        strCveBS(70) = "630"
        strDesBS(70) = "CB INTERCAM"
        strCveBS(71) = "631"
        strDesBS(71) = "CI BOLSA"
        strCveBS(72) = "632"
        strDesBS(72) = "BULLTICK CB"
        strCveBS(73) = "633"
        strDesBS(73) = "STERLING"
        strCveBS(74) = "634"
        strDesBS(74) = "FINCOMUN"
        strCveBS(75) = "636"
        strDesBS(75) = "HDI SEGUROS"
        strCveBS(76) = "637"
        strDesBS(76) = "ORDER"
        strCveBS(77) = "638"
        strDesBS(77) = "AKALA"
        strCveBS(78) = "640"
        strDesBS(78) = "CB JPMORGAN"
        strCveBS(79) = "642"
        strDesBS(79) = "REFORMA"
        strCveBS(80) = "646"
        strDesBS(80) = "STP"
        strCveBS(81) = "647"
        strDesBS(81) = "TELECOMM"
        strCveBS(82) = "648"
        strDesBS(82) = "EVERCORE"
        ' Slots 65 and 83 carry the same description under different codes. Only the code is the
        ' primary key, so both rows are inserted.
        strCveBS(83) = "649"
        strDesBS(83) = "SKANDIA"
        strCveBS(84) = "651"
        strDesBS(84) = "SEGMTY"
        strCveBS(85) = "652"
        strDesBS(85) = "ASEA"
        strCveBS(86) = "653"
        strDesBS(86) = "KUSPIT"
        strCveBS(87) = "655"
        strDesBS(87) = "SOFIEXPRESS"
        strCveBS(88) = "656"
        strDesBS(88) = "UNAGRA"
        strCveBS(89) = "659"
        strDesBS(89) = "OPCIONES EMPRESARIALES DEL NOROESTE"
        strCveBS(90) = "901"
        strDesBS(90) = "CLS"
        strCveBS(91) = "902"
        strDesBS(91) = "INDEVAL"
        strCveBS(92) = "670"
        strDesBS(92) = "LIBERTAD"

    End Sub


End Class
