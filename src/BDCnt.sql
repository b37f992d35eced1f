-- Accounting database at version 0: the tables that claActBDCnt's ten steps alter, update or read
-- without creating them, with the columns that it names. Runs on SQL Server and on MariaDB.
CREATE TABLE CntVersion (CntVersion_Vector char(100));
CREATE TABLE CntPrm (CntPrm_Cve char(4), CntPrm_Tc01 decimal(10,2));
CREATE TABLE CntGre (CntGre_Rub char(20), CntGre_Tot decimal(10,2));
CREATE TABLE ChpChe (ChpChe_Imp decimal(10,2));
CREATE TABLE CntCat (CntCat_Clave char(19), CntCat_Nombre char(80), CntCat_Tip char(1), CntCat_Nat char(1),
    CntCat_Cen char(40), CntCat_Contra char(19), CntCat_PreMes decimal(10,2), CntCat_PreAnu decimal(10,2),
    CntCat_Ini decimal(10,2), CntCat_Deb decimal(10,2), CntCat_Hab decimal(10,2), CntCat_Fin decimal(10,2));
CREATE TABLE CntCdx (CntCdx_Clave char(10), CntCdx_Con int, CntCdx_Cta char(19), CntCdx_Nom char(80),
    CntCdx_Des char(80), CntCdx_Deb decimal(10,2), CntCdx_Hab decimal(10,2), CntCdx_Ref char(20));
CREATE TABLE CntDia (CntDia_Ini decimal(10,2), CntDia_Deb decimal(10,2), CntDia_Hab decimal(10,2), CntDia_Fin decimal(10,2));
CREATE TABLE CntEfi (CntEfi_Tot1 decimal(10,2), CntEfi_Tot2 decimal(10,2), CntEfi_For1 char(100), CntEfi_For2 char(100));
CREATE TABLE CntGsf (CntGsf_Tot decimal(10,2));
CREATE TABLE CntPol (CntPol_Clave char(10), CntPol_Fec datetime, CntPol_Tip char(2), CntPol_Fol char(6), CntPol_Mes char(2));
CREATE TABLE CntPro (CntPro_Con int, CntPro_Pol char(10), CntPro_Cta char(19), CntPro_Nom char(80), CntPro_Des char(80),
    CntPro_Deb decimal(10,2), CntPro_Hab decimal(10,2), CntPro_Num int, CntPro_CA char(1));
CREATE TABLE CntProCat (CntProCat_Pol char(10), CntProCat_Tit char(80), CntProCat_Tip char(2));
CREATE TABLE CntRep (CntRep_Tot1 decimal(10,2), CntRep_Tot2 decimal(10,2), CntRep_Cta1 char(10), CntRep_For1 char(100));
CREATE TABLE CntRes (CntRes_Tot1 decimal(10,2), CntRes_Tot2 decimal(10,2), CntRes_Cta1 char(10), CntRes_For1 char(100));
CREATE TABLE CntVta (CntVta_Imp decimal(10,2));
CREATE TABLE CntTipPol (CntTipPol_Clave char(2), CntTipPol_Nombre char(40));
CREATE TABLE CntTip (CntTip_Clave char(1), CntTip_Nombre char(40));
CREATE TABLE CntNat (CntNat_Clave char(1), CntNat_Nombre char(40));
CREATE TABLE ChpBan (ChpBan_Num char(3), ChpBan_Nom char(80), ChpBan_Suc char(40), ChpBan_CtaBco char(20), ChpBan_Mon char(3),
    ChpBan_CtaCnt char(19), ChpBan_CtaCom char(19), ChpBan_Fol int, ChpBan_DigFol int, ChpBan_Logo char(100),
    ChpBan_Che char(1), ChpBan_MaxMov int);
CREATE TABLE ChpMon (Chp_Mon char(3), Chp_Des char(40));
INSERT INTO CntVersion VALUES ('0000000000');
