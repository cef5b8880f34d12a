''' <summary>
''' The license table whose typed rows are US000_LICENSERow (columns only).
''' </summary>
<DebuggerStepThrough()>
Public Class US000_LICENSEDataTable
    Inherits DataTable

    ''' <summary>
    ''' Before this body runs, the property initializers below call Columns.Add in declaration
    ''' order, so a new table already holds all twenty columns under the name "US000_LICENSE".
    ''' </summary>
    Public Sub New()
        MyBase.New("US000_LICENSE")
    End Sub

    ''' <summary>
    ''' Each initializer adds its column and keeps the DataColumn it returns. Only US000_MOD_KEY is
    ''' Integer, and only the ENT and UPD stamps are Date. The other date-like columns (EXP_DATE,
    ''' LIC_UPD_STAMP, LIC_CHECK_STAMP, VERSION_DATE) are declared as String, so their values come
    ''' back as text.
    ''' </summary>
    Friend ReadOnly Property US000_MOD_KEYColumn As DataColumn = Columns.Add("US000_MOD_KEY", GetType(Integer))
    Friend ReadOnly Property US000_VERSIONColumn As DataColumn = Columns.Add("US000_VERSION", GetType(String))
    Friend ReadOnly Property US000_UPG_VERColumn As DataColumn = Columns.Add("US000_UPG_VER", GetType(String))
    Friend ReadOnly Property US000_PATCH_LVLColumn As DataColumn = Columns.Add("US000_PATCH_LVL", GetType(String))
    Friend ReadOnly Property US000_SERIAL_NBRColumn As DataColumn = Columns.Add("US000_SERIAL_NBR", GetType(String))
    Friend ReadOnly Property US000_NBR_USERSColumn As DataColumn = Columns.Add("US000_NBR_USERS", GetType(String))
    Friend ReadOnly Property US000_EXP_DATEColumn As DataColumn = Columns.Add("US000_EXP_DATE", GetType(String))
    Friend ReadOnly Property US000_LIC_NAMEColumn As DataColumn = Columns.Add("US000_LIC_NAME", GetType(String))
    Friend ReadOnly Property US000_SITE_IDColumn As DataColumn = Columns.Add("US000_SITE_ID", GetType(String))
    Friend ReadOnly Property US000_MOD_SNColumn As DataColumn = Columns.Add("US000_MOD_SN", GetType(String))
    Friend ReadOnly Property US000_ENT_STAMPColumn As DataColumn = Columns.Add("US000_ENT_STAMP", GetType(Date))
    Friend ReadOnly Property US000_ENT_USER_IDColumn As DataColumn = Columns.Add("US000_ENT_USER_ID", GetType(String))
    Friend ReadOnly Property US000_UPD_STAMPColumn As DataColumn = Columns.Add("US000_UPD_STAMP", GetType(Date))
    Friend ReadOnly Property US000_UPD_USER_IDColumn As DataColumn = Columns.Add("US000_UPD_USER_ID", GetType(String))
    Friend ReadOnly Property US000_CCHK_VERSIONColumn As DataColumn = Columns.Add("US000_CCHK_VERSION", GetType(String))
    Friend ReadOnly Property US000_ALLOW_EXCEEDColumn As DataColumn = Columns.Add("US000_ALLOW_EXCEED", GetType(String))
    Friend ReadOnly Property US000_CHECK_INTERVALColumn As DataColumn = Columns.Add("US000_CHECK_INTERVAL", GetType(String))
    Friend ReadOnly Property US000_LIC_UPD_STAMPColumn As DataColumn = Columns.Add("US000_LIC_UPD_STAMP", GetType(String))
    Friend ReadOnly Property US000_LIC_CHECK_STAMPColumn As DataColumn = Columns.Add("US000_LIC_CHECK_STAMP", GetType(String))
    Friend ReadOnly Property US000_VERSION_DATEColumn As DataColumn = Columns.Add("US000_VERSION_DATE", GetType(String))

    ''' <summary>
    ''' DataTable calls this whenever it makes a row, through NewRow or while loading, so every row
    ''' of this table is a US000_LICENSERow built on the same builder.
    ''' </summary>
    Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
        Return New US000_LICENSERow(builder)
    End Function

    ''' <summary>
    ''' DataTable uses this type when it builds arrays of rows, such as the ones Select returns. It
    ''' must name the same type NewRowFromBuilder creates, or casting those arrays to the typed row
    ''' fails.
    ''' </summary>
    Protected Overrides Function GetRowType() As Type
        Return GetType(US000_LICENSERow)
    End Function
End Class
