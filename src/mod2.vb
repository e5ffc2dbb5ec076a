' Holds the database file locations, the column names of the power-line and wire-rope tables, Jet
' OLE DB connection strings built from those paths, and the cached DataTables the rest of the
' program reads. ImportsDtPoweLineData and ImportsDtWireData fill their private tables through
' ModIO.GetDtFromMdb, and must run before the matching properties return any rows. Each public
' table property hands out a fresh copy, so callers cannot change the cache.
Imports System.Data.OleDb
Imports System.Data
Imports System.String

Module mod2
    Public Const TRIAL_PERIOD As Boolean = True

    ''' <summary>
    ''' Ends with "/", so paths are built by plain concatenation, giving C:/PLCData/Wire.mdb.
    ''' </summary>
    Private Const PLCDATA_DIR As String = "C:/PLCData/"
    Private Const PLINE_MDBNAME As String = "PowerLine.mdb"
    ''' <summary>
    ''' Every PL_CN_ constant except PL_CN_NO matches a column selected in ImportsDtPoweLineData, so
    ''' callers can index the returned table by these names.
    ''' </summary>
    Public Const PL_CN_KEY As String = "Key"
    Public Const PL_CN_NO As String = "No"
    Public Const PL_CN_SYUBETSU As String = "種別"
    Public Const PL_CN_SIZE As String = "サイズ"
    Public Const PL_CN_DANSEIKEISUU_CGS As String = "弾性係数_CGS"
    Public Const PL_CN_DANSEIKEISUU_SI As String = "弾性係数_SI"
    Public Const PL_CN_SENBOUTYOUKEISUU As String = "線膨張係数"
    Public Const PL_CN_GOUKEIDANMENSEKI As String = "合計断面積"
    Public Const PL_CN_CHOKKEI As String = "直径"
    Public Const PL_CN_JYUURYOU As String = "重量"
    Public Const PL_CN_CHORYOKU_SI As String = "張力_SI"
    Public Const PL_CN_CHORYOKU_CGS As String = "張力_CGS"
    Private Const WIRE_MDBNAME As String = "Wire.mdb"
    ''' <summary>
    ''' Every WIRE_CN_ constant except WIRE_CN_NO matches a column selected in ImportsDtWireData.
    ''' </summary>
    Public Const WIRE_CN_KEY As String = "Key"
    Public Const WIRE_CN_NO As String = "No"
    Public Const WIRE_CN_SYUBETSU As String = "種別"
    Public Const WIRE_CN_SENSYU As String = "線種"
    Public Const WIRE_CN_KEI As String = "径"
    Public Const WIRE_CN_JYOUSOUSOSENKEI As String = "上層素線径"
    Public Const WIRE_CN_KEISANDANMENSEKI As String = "計算断面積"
    Public Const WIRE_CN_SETSUDANKAJYUU_SI As String = "切断荷重_SI"
    Public Const WIRE_CN_SETSUDANKAJYUU_CGS As String = "切断荷重_CGS"
    Public Const WIRE_CN_TANIJYUURYOU As String = "単位重量"

    Private _dtPowerLineData As New DataTable
    Public ReadOnly Property DtPowerLineData() As DataTable
        Get
            ' Copy duplicates schema and rows on each access, so read it once into a local
            ' variable rather than inside a loop. Changes to the copy never reach the cached
            ' table.
            DtPowerLineData = _dtPowerLineData.Copy
        End Get
    End Property
    Private _dtWireData As New DataTable
    Public ReadOnly Property DtWireData() As DataTable
        Get
            DtWireData = _dtWireData.Copy
        End Get
    End Property
    ''' <summary>
    ''' Built once, when the module is first used, from the path properties, which derive only from
    ''' constants.
    ''' </summary>
    Public ReadOnly _CnWireName As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & WireMdbPath
    Public ReadOnly _CnPowerLineName As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & PLMdbPath

    Public ReadOnly Property PLCDataDirPath() As String
        Get
            PLCDataDirPath = mod2.PLCDATA_DIR
        End Get
    End Property
    Public ReadOnly Property PLMdbPath() As String
        Get
            PLMdbPath = mod2.PLCDATA_DIR & mod2.PLINE_MDBNAME
        End Get
    End Property
    Public ReadOnly Property PLMdbName() As String
        Get
            PLMdbName = mod2.PLINE_MDBNAME
        End Get
    End Property
    Public ReadOnly Property WireMdbPath() As String
        Get
            WireMdbPath = mod2.PLCDATA_DIR & mod2.WIRE_MDBNAME
        End Get
    End Property
    Public ReadOnly Property WireMdbName() As String
        Get
            WireMdbName = mod2.WIRE_MDBNAME
        End Get
    End Property

    Public Sub ImportsDtPoweLineData()
        Dim sql As String = ""

        sql = "SELECT "
        sql += "Key, 種別, サイズ, 弾性係数_SI, 弾性係数_CGS, 線膨張係数, "
        sql += "合計断面積, 直径, 重量, 張力_SI, 張力_CGS"
        sql += " FROM PowerLineData ORDER BY 種別, サイズ"

        ' On a failed read the cached table stays empty and ModIO.AppError becomes True. On
        ' success, rows come sorted by 種別, then サイズ.
        GetDtFromMdb(_CnPowerLineName, _dtPowerLineData, sql)

        ' The name is set after the fill, so it applies even when the read failed, and copies from
        ' DtPowerLineData carry it.
        _dtPowerLineData.TableName = "電力線データ"
    End Sub
    Public Sub ImportsDtWireData()
        Dim sql As String = ""

        sql = "SELECT "
        sql += "Key, 種別, 線種, "
        sql += "径, 上層素線径, 計算断面積, "
        sql += "切断荷重_SI, 切断荷重_CGS, 単位重量"
        sql += " FROM WireData ORDER BY 種別, 径, 線種"

        ' Rows come sorted by 種別, 径, then 線種. On failure the table stays empty and AppError is
        ' set.
        GetDtFromMdb(_CnWireName, _dtWireData, sql)

        _dtWireData.TableName = "ワイヤロープデータ"
    End Sub


    Private _dtEnsenSekouDataMaster As New DataTable

    Private _dtEnsenSekouDataMain As New DataTable
    Public ReadOnly Property DtEnsenSekouDataMain() As DataTable
        Get
            ' Returns a copy, like the other table properties, so changes made by callers do not
            ' reach this table.
            DtEnsenSekouDataMain = _dtEnsenSekouDataMain.Copy
        End Get
    End Property

    Private _dtEnsenSekouDataSub As New DataTable
    Public ReadOnly Property DtEnsenSekouDataSub() As DataTable
        Get
            DtEnsenSekouDataSub = _dtEnsenSekouDataSub.Copy
        End Get
    End Property
End Module
