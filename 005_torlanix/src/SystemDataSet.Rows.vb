Option Strict Off
Option Explicit On

' The typed SystemDataSet's row classes, row-change events and their delegates, which none of its
' pieces holds.
Partial Public Class SystemDataSet
    Inherits Global.System.Data.DataSet

    ''' <summary>
    ''' Handlers of the db_connect row-change events use this signature. They receive the raising
    ''' object and a db_connectRowChangeEvent whose Row and Action say which row changed and how.
    ''' </summary>
    Public Delegate Sub db_connectRowChangeEventHandler(ByVal sender As Object, ByVal e As db_connectRowChangeEvent)

    ''' <summary>
    ''' Handlers of the Register row events get a RegisterRowChangeEvent, so they read a typed
    ''' RegisterRow directly instead of casting the row from plain DataRowChangeEventArgs.
    ''' </summary>
    Public Delegate Sub RegisterRowChangeEventHandler(ByVal sender As Object, ByVal e As RegisterRowChangeEvent)

    ''' <summary>
    ''' Signature for handlers of the Setting row events, which are passed a SettingRowChangeEvent.
    ''' </summary>
    Public Delegate Sub SettingRowChangeEventHandler(ByVal sender As Object, ByVal e As SettingRowChangeEvent)

    ''' <summary>
    ''' Signature for handlers of the basicinfo_units row events, which are passed a
    ''' basicinfo_unitsRowChangeEvent.
    ''' </summary>
    Public Delegate Sub basicinfo_unitsRowChangeEventHandler(ByVal sender As Object, ByVal e As basicinfo_unitsRowChangeEvent)

    ''' <summary>
    ''' Signature for handlers of the basicinfo_users row events, which are passed a
    ''' basicinfo_usersRowChangeEvent.
    ''' </summary>
    Public Delegate Sub basicinfo_usersRowChangeEventHandler(ByVal sender As Object, ByVal e As basicinfo_usersRowChangeEvent)

    ''' <summary>
    ''' Signature for handlers of the server_db row events, which are passed a
    ''' server_dbRowChangeEvent.
    ''' </summary>
    Public Delegate Sub server_dbRowChangeEventHandler(ByVal sender As Object, ByVal e As server_dbRowChangeEvent)

    ''' <summary>
    ''' Signature for handlers of the basicinfo_organizationcode row events, which are passed a
    ''' basicinfo_organizationcodeRowChangeEvent.
    ''' </summary>
    Public Delegate Sub basicinfo_organizationcodeRowChangeEventHandler(ByVal sender As Object, ByVal e As basicinfo_organizationcodeRowChangeEvent)

    Partial Public Class RegisterRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' Holds the owning table already cast to RegisterDataTable. It is set once in the
        ''' constructor, so other members of the row need not cast Me.Table again.
        ''' </summary>
        Private tableRegister As RegisterDataTable

        ''' <summary>
        ''' Declared Friend, so only code in this assembly can build these rows. As with any
        ''' DataRow, the DataRowBuilder comes from the table when the table creates a row.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Me.Table is only attached by MyBase.New(rb), so this cast must come after that call.
            ' If the row's table is not a RegisterDataTable, CType throws InvalidCastException.
            Me.tableRegister = CType(Me.Table,RegisterDataTable)
        End Sub
    End Class

    Partial Public Class basicinfo_usersRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' Holds the owning table cast to its typed class, set once when the row is built.
        ''' </summary>
        Private tablebasicinfo_users As basicinfo_usersDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Follows the base constructor for the same reason as in RegisterRow: Table is not
            ' available until MyBase.New has run.
            Me.tablebasicinfo_users = CType(Me.Table,basicinfo_usersDataTable)
        End Sub
    End Class

    Partial Public Class server_dbRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' Holds the owning table cast to server_dbDataTable, set once when the row is built.
        ''' </summary>
        Private tableserver_db As server_dbDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableserver_db = CType(Me.Table,server_dbDataTable)
        End Sub
    End Class

    Partial Public Class basicinfo_organizationcodeRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' Holds the owning table cast to basicinfo_organizationcodeDataTable, set once when the
        ''' row is built.
        ''' </summary>
        Private tablebasicinfo_organizationcode As basicinfo_organizationcodeDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablebasicinfo_organizationcode = CType(Me.Table,basicinfo_organizationcodeDataTable)
        End Sub
    End Class

    Partial Public Class SettingRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Follows the same order as the other typed rows. The base constructor attaches the
            ' table first, and only then can the cast to SettingDataTable succeed.
            Me.tableSetting = CType(Me.Table,SettingDataTable)
        End Sub
    End Class

    ''' <summary>
    ''' Event data that pairs one db_connectRow with the DataRowAction applied to it. Both values
    ''' are fixed in the constructor and exposed read-only.
    ''' </summary>
    Public Class db_connectRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As db_connectRow

        Private eventAction As Global.System.Data.DataRowAction

        ''' <summary>
        ''' Stores the row and the action as given. No check is made, so a Nothing row is kept as
        ''' Nothing.
        ''' </summary>
        Public Sub New(ByVal row As db_connectRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As db_connectRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The same pairing of row and action, typed for RegisterRow.
    ''' </summary>
    Public Class RegisterRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As RegisterRow

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As RegisterRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As RegisterRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The same pairing of row and action, typed for SettingRow.
    ''' </summary>
    Public Class SettingRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As SettingRow

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As SettingRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As SettingRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The same pairing of row and action, typed for basicinfo_unitsRow.
    ''' </summary>
    Public Class basicinfo_unitsRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As basicinfo_unitsRow

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As basicinfo_unitsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As basicinfo_unitsRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The same pairing of row and action, typed for basicinfo_usersRow.
    ''' </summary>
    Public Class basicinfo_usersRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As basicinfo_usersRow

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As basicinfo_usersRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As basicinfo_usersRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The same pairing of row and action, typed for server_dbRow.
    ''' </summary>
    Public Class server_dbRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As server_dbRow

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As server_dbRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As server_dbRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The same pairing of row and action, typed for basicinfo_organizationcodeRow.
    ''' </summary>
    Public Class basicinfo_organizationcodeRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As basicinfo_organizationcodeRow

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As basicinfo_organizationcodeRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As basicinfo_organizationcodeRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

End Class
