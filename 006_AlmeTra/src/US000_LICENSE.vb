''' <summary>
''' Typed DataRow for the US000_LICENSE table. Each property reads or writes one cell through the
''' column objects of the owning US000_LICENSEDataTable, which the constructor caches once. Every
''' nullable column has a getter that converts the InvalidCastException raised by casting DBNull
''' into a StrongTypingException, plus an Is...Null and Set...Null pair, so callers should test
''' Is...Null before reading. US000_MOD_KEY has no Try block and no null pair.
''' US000_LICENSERowChangeEvent carries a row together with the DataRowAction applied to it.
''' DebuggerStepThrough makes the debugger step over the members of both classes.
''' </summary>
<DebuggerStepThrough()>
Public Class US000_LICENSERow
    Inherits DataRow

    ''' <summary>
    ''' Typed reference to the owning table, cast once here so that every accessor can reach its
    ''' column object without casting again.
    ''' </summary>
    Private tableUS000_LICENSE As US000_LICENSEDataTable

    ''' <summary>
    ''' Friend, so rows can only be built inside this assembly. The DataRowBuilder is supplied by
    ''' the table's row creation rather than by callers.
    ''' </summary>
    Friend Sub New(ByVal rb As DataRowBuilder)
        MyBase.New(rb)
        ' CType throws InvalidCastException if the row's table is not a US000_LICENSEDataTable, so
        ' this row type can only live in that table.
        Me.tableUS000_LICENSE = CType(Me.Table, US000_LICENSEDataTable)
    End Sub

    Public Property US000_MOD_KEY() As Integer
        Get
            ' Has no Try block, so a DBNull in this cell surfaces as the raw InvalidCastException
            ' from the Integer conversion rather than as a StrongTypingException.
            Return CType(Me(Me.tableUS000_LICENSE.US000_MOD_KEYColumn), Integer)
        End Get
        Set(ByVal Value As Integer)
            ' The DataRow indexer checks the value against the column's type and constraints, so a
            ' violation throws at this assignment.
            Me(Me.tableUS000_LICENSE.US000_MOD_KEYColumn) = Value
        End Set
    End Property

    Public Property US000_VERSION() As String
        Get
            Try
                ' A real string is returned unchanged; only a DBNull cell reaches the catch. For
                ' example, a cell holding "6.1" returns "6.1", while a DBNull cell throws
                ' StrongTypingException.
                Return CType(Me(Me.tableUS000_LICENSE.US000_VERSIONColumn), String)
            Catch e As InvalidCastException
                ' The original cast exception is passed as the inner exception, so the underlying
                ' failure stays available to whoever catches this one.
                Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As String)
            ' Writing into an Unchanged row moves its RowState to Modified, so the change is
            ' picked up by later updates of the table.
            Me(Me.tableUS000_LICENSE.US000_VERSIONColumn) = Value
        End Set
    End Property

    Public Property US000_UPG_VER() As String
        Get
            Try
                ' Returns the stored text as is; nothing here compares or parses it as a version.
                Return CType(Me(Me.tableUS000_LICENSE.US000_UPG_VERColumn), String)
            Catch e As InvalidCastException
                Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As String)
            Me(Me.tableUS000_LICENSE.US000_UPG_VERColumn) = Value
        End Set
    End Property

    Public Property US000_PATCH_LVL() As String
        Get
            Try
                ' Returned as text, so comparing patch levels is a string comparison unless the
                ' caller converts them. For example, "10" sorts before "9" when compared as
                ' strings.
                Return CType(Me(Me.tableUS000_LICENSE.US000_PATCH_LVLColumn), String)
            Catch e As InvalidCastException
                Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As String)
            Me(Me.tableUS000_LICENSE.US000_PATCH_LVLColumn) = Value
        End Set
    End Property

    Public Property US000_SERIAL_NBR() As String
        Get
            Try
                ' The serial number passes through untouched; no format is checked when reading or
                ' writing it.
                Return CType(Me(Me.tableUS000_LICENSE.US000_SERIAL_NBRColumn), String)
            Catch e As InvalidCastException
                Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As String)
            Me(Me.tableUS000_LICENSE.US000_SERIAL_NBRColumn) = Value
        End Set
    End Property

    Public Property US000_NBR_USERS() As String
        Get
            Try
                ' Stored and returned as String, so a caller wanting a count must parse it. A
                ' DBNull cell still throws before any parsing can happen.
                Return CType(Me(Me.tableUS000_LICENSE.US000_NBR_USERSColumn), String)
            Catch e As InvalidCastException
                Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As String)
            Me(Me.tableUS000_LICENSE.US000_NBR_USERSColumn) = Value
        End Set
    End Property

    Public Property US000_EXP_DATE() As String
        Get
            Try
                ' Typed as String, not Date, so no date parsing or culture handling happens here.
                ' The caller interprets the text.
                Return CType(Me(Me.tableUS000_LICENSE.US000_EXP_DATEColumn), String)
            Catch e As InvalidCastException
                Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As String)
            Me(Me.tableUS000_LICENSE.US000_EXP_DATEColumn) = Value
        End Set
    End Property

    Public Property US000_LIC_NAME() As String
        Get
            Try
                Return CType(Me(Me.tableUS000_LICENSE.US000_LIC_NAMEColumn), String)
            Catch e As InvalidCastException
                Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As String)
            Me(Me.tableUS000_LICENSE.US000_LIC_NAMEColumn) = Value
        End Set
    End Property

    Public Property US000_SITE_ID() As String
        Get
            Try
                ' Returns the stored site identifier exactly as held in the row.
                Return CType(Me(Me.tableUS000_LICENSE.US000_SITE_IDColumn), String)
            Catch e As InvalidCastException
                Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As String)
            Me(Me.tableUS000_LICENSE.US000_SITE_IDColumn) = Value
        End Set
    End Property

    Public Property US000_MOD_SN() As String
        Get
            Try
                Return CType(Me(Me.tableUS000_LICENSE.US000_MOD_SNColumn), String)
            Catch e As InvalidCastException
                Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As String)
            Me(Me.tableUS000_LICENSE.US000_MOD_SNColumn) = Value
        End Set
    End Property

    Public Property US000_ENT_STAMP() As Date
        Get
            Try
                ' Date is a value type, so a DBNull cell cannot be returned as a default date. It
                ' throws instead, and IsUS000_ENT_STAMPNull is the way to check first.
                Return CType(Me(Me.tableUS000_LICENSE.US000_ENT_STAMPColumn), Date)
            Catch e As InvalidCastException
                Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As Date)
            ' Stores the full Date, time included; nothing here truncates or rounds it.
            Me(Me.tableUS000_LICENSE.US000_ENT_STAMPColumn) = Value
        End Set
    End Property

    Public Property US000_ENT_USER_ID() As String
        Get
            Try
                Return CType(Me(Me.tableUS000_LICENSE.US000_ENT_USER_IDColumn), String)
            Catch e As InvalidCastException
                Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As String)
            Me(Me.tableUS000_LICENSE.US000_ENT_USER_IDColumn) = Value
        End Set
    End Property

    Public Property US000_UPD_STAMP() As Date
        Get
            Try
                ' Follows the same rule as US000_ENT_STAMP: a DBNull cell throws rather than
                ' returning a default Date.
                Return CType(Me(Me.tableUS000_LICENSE.US000_UPD_STAMPColumn), Date)
            Catch e As InvalidCastException
                Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As Date)
            Me(Me.tableUS000_LICENSE.US000_UPD_STAMPColumn) = Value
        End Set
    End Property

    Public Property US000_UPD_USER_ID() As String
        Get
            Try
                Return CType(Me(Me.tableUS000_LICENSE.US000_UPD_USER_IDColumn), String)
            Catch e As InvalidCastException
                Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As String)
            Me(Me.tableUS000_LICENSE.US000_UPD_USER_IDColumn) = Value
        End Set
    End Property

    Public Property US000_CCHK_VERSION() As String
        Get
            Try
                ' Returned as text with no version comparison applied in this class.
                Return CType(Me(Me.tableUS000_LICENSE.US000_CCHK_VERSIONColumn), String)
            Catch e As InvalidCastException
                Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As String)
            Me(Me.tableUS000_LICENSE.US000_CCHK_VERSIONColumn) = Value
        End Set
    End Property

    Public Property US000_ALLOW_EXCEED() As String
        Get
            Try
                ' Held as String, so any yes/no meaning is decided by the caller; no Boolean
                ' conversion happens here.
                Return CType(Me(Me.tableUS000_LICENSE.US000_ALLOW_EXCEEDColumn), String)
            Catch e As InvalidCastException
                Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As String)
            Me(Me.tableUS000_LICENSE.US000_ALLOW_EXCEEDColumn) = Value
        End Set
    End Property

    Public Property US000_CHECK_INTERVAL() As String
        Get
            Try
                ' The interval comes back as raw text; the caller must convert it to a number
                ' before using it.
                Return CType(Me(Me.tableUS000_LICENSE.US000_CHECK_INTERVALColumn), String)
            Catch e As InvalidCastException
                Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As String)
            Me(Me.tableUS000_LICENSE.US000_CHECK_INTERVALColumn) = Value
        End Set
    End Property

    Public Property US000_LIC_UPD_STAMP() As String
        Get
            Try
                ' Unlike US000_ENT_STAMP and US000_UPD_STAMP, this stamp is typed as String, so it
                ' is not validated as a date.
                Return CType(Me(Me.tableUS000_LICENSE.US000_LIC_UPD_STAMPColumn), String)
            Catch e As InvalidCastException
                Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As String)
            Me(Me.tableUS000_LICENSE.US000_LIC_UPD_STAMPColumn) = Value
        End Set
    End Property

    Public Property US000_LIC_CHECK_STAMP() As String
        Get
            Try
                ' Also a String stamp, returned exactly as stored, with no date parsing.
                Return CType(Me(Me.tableUS000_LICENSE.US000_LIC_CHECK_STAMPColumn), String)
            Catch e As InvalidCastException
                Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As String)
            Me(Me.tableUS000_LICENSE.US000_LIC_CHECK_STAMPColumn) = Value
        End Set
    End Property

    Public Property US000_VERSION_DATE() As String
        Get
            Try
                ' Text rather than Date; reading or writing it performs no date parsing.
                Return CType(Me(Me.tableUS000_LICENSE.US000_VERSION_DATEColumn), String)
            Catch e As InvalidCastException
                Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
            End Try
        End Get
        Set(ByVal Value As String)
            Me(Me.tableUS000_LICENSE.US000_VERSION_DATEColumn) = Value
        End Set
    End Property

    Public Function IsUS000_VERSIONNull() As Boolean
        ' DataRow.IsNull returns True for DBNull, so callers should check it before reading
        ' US000_VERSION to avoid the exception.
        Return Me.IsNull(Me.tableUS000_LICENSE.US000_VERSIONColumn)
    End Function

    Public Sub SetUS000_VERSIONNull()
        ' System.Convert.DBNull is DBNull.Value. After this call, IsUS000_VERSIONNull returns True
        ' and the getter throws until a value is written again.
        Me(Me.tableUS000_LICENSE.US000_VERSIONColumn) = System.Convert.DBNull
    End Sub

    Public Function IsUS000_UPG_VERNull() As Boolean
        Return Me.IsNull(Me.tableUS000_LICENSE.US000_UPG_VERColumn)
    End Function

    Public Sub SetUS000_UPG_VERNull()
        Me(Me.tableUS000_LICENSE.US000_UPG_VERColumn) = System.Convert.DBNull
    End Sub

    Public Function IsUS000_PATCH_LVLNull() As Boolean
        Return Me.IsNull(Me.tableUS000_LICENSE.US000_PATCH_LVLColumn)
    End Function

    Public Sub SetUS000_PATCH_LVLNull()
        Me(Me.tableUS000_LICENSE.US000_PATCH_LVLColumn) = System.Convert.DBNull
    End Sub

    Public Function IsUS000_SERIAL_NBRNull() As Boolean
        Return Me.IsNull(Me.tableUS000_LICENSE.US000_SERIAL_NBRColumn)
    End Function

    Public Sub SetUS000_SERIAL_NBRNull()
        Me(Me.tableUS000_LICENSE.US000_SERIAL_NBRColumn) = System.Convert.DBNull
    End Sub

    Public Function IsUS000_NBR_USERSNull() As Boolean
        Return Me.IsNull(Me.tableUS000_LICENSE.US000_NBR_USERSColumn)
    End Function

    Public Sub SetUS000_NBR_USERSNull()
        Me(Me.tableUS000_LICENSE.US000_NBR_USERSColumn) = System.Convert.DBNull
    End Sub

    Public Function IsUS000_EXP_DATENull() As Boolean
        Return Me.IsNull(Me.tableUS000_LICENSE.US000_EXP_DATEColumn)
    End Function

    Public Sub SetUS000_EXP_DATENull()
        Me(Me.tableUS000_LICENSE.US000_EXP_DATEColumn) = System.Convert.DBNull
    End Sub

    Public Function IsUS000_LIC_NAMENull() As Boolean
        Return Me.IsNull(Me.tableUS000_LICENSE.US000_LIC_NAMEColumn)
    End Function

    Public Sub SetUS000_LIC_NAMENull()
        Me(Me.tableUS000_LICENSE.US000_LIC_NAMEColumn) = System.Convert.DBNull
    End Sub

    Public Function IsUS000_SITE_IDNull() As Boolean
        Return Me.IsNull(Me.tableUS000_LICENSE.US000_SITE_IDColumn)
    End Function

    Public Sub SetUS000_SITE_IDNull()
        Me(Me.tableUS000_LICENSE.US000_SITE_IDColumn) = System.Convert.DBNull
    End Sub

    Public Function IsUS000_MOD_SNNull() As Boolean
        Return Me.IsNull(Me.tableUS000_LICENSE.US000_MOD_SNColumn)
    End Function

    Public Sub SetUS000_MOD_SNNull()
        Me(Me.tableUS000_LICENSE.US000_MOD_SNColumn) = System.Convert.DBNull
    End Sub

    Public Function IsUS000_ENT_STAMPNull() As Boolean
        ' For this Date column, this check is the only way to detect a missing value without
        ' catching an exception.
        Return Me.IsNull(Me.tableUS000_LICENSE.US000_ENT_STAMPColumn)
    End Function

    Public Sub SetUS000_ENT_STAMPNull()
        ' Clearing the stamp also marks an Unchanged row as Modified, just as an ordinary write
        ' does.
        Me(Me.tableUS000_LICENSE.US000_ENT_STAMPColumn) = System.Convert.DBNull
    End Sub

    Public Function IsUS000_ENT_USER_IDNull() As Boolean
        Return Me.IsNull(Me.tableUS000_LICENSE.US000_ENT_USER_IDColumn)
    End Function

    Public Sub SetUS000_ENT_USER_IDNull()
        Me(Me.tableUS000_LICENSE.US000_ENT_USER_IDColumn) = System.Convert.DBNull
    End Sub

    Public Function IsUS000_UPD_STAMPNull() As Boolean
        Return Me.IsNull(Me.tableUS000_LICENSE.US000_UPD_STAMPColumn)
    End Function

    Public Sub SetUS000_UPD_STAMPNull()
        Me(Me.tableUS000_LICENSE.US000_UPD_STAMPColumn) = System.Convert.DBNull
    End Sub

    Public Function IsUS000_UPD_USER_IDNull() As Boolean
        Return Me.IsNull(Me.tableUS000_LICENSE.US000_UPD_USER_IDColumn)
    End Function

    Public Sub SetUS000_UPD_USER_IDNull()
        Me(Me.tableUS000_LICENSE.US000_UPD_USER_IDColumn) = System.Convert.DBNull
    End Sub

    Public Function IsUS000_CCHK_VERSIONNull() As Boolean
        Return Me.IsNull(Me.tableUS000_LICENSE.US000_CCHK_VERSIONColumn)
    End Function

    Public Sub SetUS000_CCHK_VERSIONNull()
        Me(Me.tableUS000_LICENSE.US000_CCHK_VERSIONColumn) = System.Convert.DBNull
    End Sub

    Public Function IsUS000_ALLOW_EXCEEDNull() As Boolean
        Return Me.IsNull(Me.tableUS000_LICENSE.US000_ALLOW_EXCEEDColumn)
    End Function

    Public Sub SetUS000_ALLOW_EXCEEDNull()
        Me(Me.tableUS000_LICENSE.US000_ALLOW_EXCEEDColumn) = System.Convert.DBNull
    End Sub

    Public Function IsUS000_CHECK_INTERVALNull() As Boolean
        Return Me.IsNull(Me.tableUS000_LICENSE.US000_CHECK_INTERVALColumn)
    End Function

    Public Sub SetUS000_CHECK_INTERVALNull()
        Me(Me.tableUS000_LICENSE.US000_CHECK_INTERVALColumn) = System.Convert.DBNull
    End Sub

    Public Function IsUS000_LIC_UPD_STAMPNull() As Boolean
        Return Me.IsNull(Me.tableUS000_LICENSE.US000_LIC_UPD_STAMPColumn)
    End Function

    Public Sub SetUS000_LIC_UPD_STAMPNull()
        Me(Me.tableUS000_LICENSE.US000_LIC_UPD_STAMPColumn) = System.Convert.DBNull
    End Sub

    Public Function IsUS000_LIC_CHECK_STAMPNull() As Boolean
        Return Me.IsNull(Me.tableUS000_LICENSE.US000_LIC_CHECK_STAMPColumn)
    End Function

    Public Sub SetUS000_LIC_CHECK_STAMPNull()
        Me(Me.tableUS000_LICENSE.US000_LIC_CHECK_STAMPColumn) = System.Convert.DBNull
    End Sub

    Public Function IsUS000_VERSION_DATENull() As Boolean
        Return Me.IsNull(Me.tableUS000_LICENSE.US000_VERSION_DATEColumn)
    End Function

    Public Sub SetUS000_VERSION_DATENull()
        Me(Me.tableUS000_LICENSE.US000_VERSION_DATEColumn) = System.Convert.DBNull
    End Sub
End Class

''' <summary>
''' EventArgs that pairs a license row with the DataRowAction that happened to it.
''' </summary>
<DebuggerStepThrough()>
Public Class US000_LICENSERowChangeEvent
    Inherits EventArgs

    ''' <summary>
    ''' Both fields are set only in the constructor and exposed through read-only properties, so
    ''' handlers cannot replace them.
    ''' </summary>
    Private eventRow As US000_LICENSERow
    Private eventAction As DataRowAction

    Public Sub New(ByVal aRow As US000_LICENSERow, ByVal aAction As DataRowAction)
        MyBase.New()
        ' Stores the row reference itself, so a handler reading Row sees the live row and any
        ' later changes to it.
        Me.eventRow = aRow
        Me.eventAction = aAction
    End Sub

    Public ReadOnly Property Row() As US000_LICENSERow
        Get
            Return Me.eventRow
        End Get
    End Property

    Public ReadOnly Property Action() As DataRowAction
        Get
            Return Me.eventAction
        End Get
    End Property
End Class
