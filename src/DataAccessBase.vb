' Wraps a MySQL connection and one reusable text command so derived data-access code can run
' statements and scalar queries, and load reader results into a DataTable. The default constructor
' builds the connection from the settings of an EntityGeneral that is pointed at an ini file in
' the application folder. The other constructor borrows the connection of an existing transaction
' and marks the instance as joined to it. Each execute method opens the connection only when it is
' not already open, so calls can come in any order. The joined flag and the transaction field
' decide whether reads close the connection and whether Dispose releases it.
Imports MySql.Data.MySqlClient

Public Class DataAccessBase
    Implements IDisposable
    ''' <summary>
    ''' Shared by the parameterless execute methods; callers set its CommandText and parameters
    ''' through the MySqlCommand property before calling them.
    ''' </summary>
    Private m_MySqlCommand As MySqlCommand
    Private m_MySqlConnection As MySqlConnection
    Private m_MySqlTrans As MySqlTransaction
    ''' <summary>
    ''' True only when the instance was built from a caller's transaction; such an instance never
    ''' closes or disposes the connection it borrowed.
    ''' </summary>
    Private InTransactionState As Boolean = False
    Sub New()
        Dim entity As EntityGeneral = New EntityGeneral
        ' The ini path has to be set before the entity's values are read into the connection
        ' string below.
        entity.IniFileRegisterPath = New IniFile(My.Application.Info.DirectoryPath & "\\" & entity.filename)


        Me.m_MySqlConnection = New MySqlConnection
        ' Allow User Variables lets statements use @name session variables without the provider
        ' treating them as missing parameters.
        Me.m_MySqlConnection.ConnectionString = "DATABASE=" & entity.databasename & "; SERVER=" & entity.servername & "; user id=" & entity.username & "; password=" & entity.password & "; port=" & entity.port & ";charset=utf8; Allow User Variables = True"

        Me.m_MySqlCommand = New MySqlCommand

        Me.m_MySqlCommand.CommandType = CommandType.Text
        Me.m_MySqlCommand.Connection = Me.m_MySqlConnection

        Me.m_MySqlCommand.Parameters.Clear()
    End Sub

    Sub New(ByVal trsTransaction As MySqlTransaction)
        ' trsTransaction must not be Nothing; the command enlists in it, so statements run here
        ' commit or roll back together with the caller's work.
        Me.m_MySqlConnection = trsTransaction.Connection
        Me.m_MySqlCommand = New MySqlCommand
        Me.m_MySqlCommand.Connection = Me.Connection
        Me.m_MySqlCommand.Transaction = trsTransaction
        Me.m_MySqlCommand.CommandType = CommandType.Text
        Me.m_MySqlCommand.Parameters.Clear()
        Me.InTransactionState = True
    End Sub

    Public Sub BeginTransaction()
        If Me.m_MySqlCommand.Connection.State <> ConnectionState.Open Then
            Me.m_MySqlCommand.Connection.Open()
        End If
        ' BeginTransaction needs an open connection, hence the check above; Commit and Rollback
        ' rely on the transaction stored here, so they must only follow this call.
        Me.m_MySqlTrans = Me.m_MySqlConnection.BeginTransaction
    End Sub


    Public Sub CommitTransaction()
        If Me.m_MySqlCommand.Connection.State <> ConnectionState.Open Then
            Me.m_MySqlCommand.Connection.Open()
        End If
        Me.m_MySqlTrans.Commit()
    End Sub

    Public Sub RollbackTransaction()
        If Me.m_MySqlCommand.Connection.State <> ConnectionState.Open Then
            Me.m_MySqlCommand.Connection.Open()
        End If
        Me.m_MySqlTrans.Rollback()
    End Sub

    Public ReadOnly Property Transaction() As MySqlTransaction
        Get
            Return Me.m_MySqlTrans
        End Get
    End Property

    Public ReadOnly Property Connection() As MySqlConnection
        Get
            ' Reached only when no connection exists yet; this fallback string uses Data Source
            ' and Initial Catalog keys and carries no port or charset, unlike the default
            ' constructor's.
            If Me.m_MySqlConnection Is Nothing Then
                Dim objEntity As EntityGeneral = New EntityGeneral
                objEntity.IniFileRegisterPath = New IniFile(My.Application.Info.DirectoryPath & "\\" & objEntity.filename)
                Dim ConnString As String = "Data Source=" & objEntity.servername & "; User ID=" & objEntity.username & "; Password=" & objEntity.password & "; Initial Catalog=" & objEntity.databasename

                Me.m_MySqlConnection = New MySqlConnection(ConnString)
            End If

            Return Me.m_MySqlConnection
        End Get
    End Property

    Public ReadOnly Property MySqlCommand() As MySqlCommand
        Get
            If Me.m_MySqlCommand Is Nothing Then
                Me.m_MySqlCommand = New MySqlCommand
                Me.m_MySqlCommand.Connection = Me.Connection
                Me.m_MySqlCommand.CommandType = CommandType.Text
                Me.m_MySqlCommand.Parameters.Clear()
            End If
            Return Me.m_MySqlCommand
        End Get
    End Property

    <DebuggerNonUserCode()>
    Public Overridable Function ExecuteNonQueryCommand() As Integer
        ' The connection is left open afterwards, and the provider's affected-row count is
        ' returned.
        If Me.m_MySqlCommand.Connection.State <> ConnectionState.Open Then
            Me.m_MySqlCommand.Connection.Open()
        End If
        Return Me.m_MySqlCommand.ExecuteNonQuery()
    End Function

    <DebuggerNonUserCode()>
    Public Overridable Function ExecuteScalarSqlCommand() As Object
        If Me.m_MySqlCommand.Connection.State <> ConnectionState.Open Then
            Me.m_MySqlCommand.Connection.Open()
        End If

        ' Returns the first column of the first row, or Nothing when the query yields no rows.
        Return Me.m_MySqlCommand.ExecuteScalar()
    End Function

    Public Function SupportForExecuteScalar(ByVal SQLSyntax As String) As Object
        If Me.m_MySqlCommand.Connection.State <> ConnectionState.Open Then
            Me.m_MySqlCommand.Connection.Open()
        End If
        Me.m_MySqlCommand.CommandType = CommandType.Text
        ' Parameters are cleared after the text is set, so SQLSyntax must carry its values inline;
        ' "SELECT COUNT(*) FROM t" returns that count as an object.
        Me.MySqlCommand.CommandText = SQLSyntax
        Me.m_MySqlCommand.Parameters.Clear()
        Return Me.ExecuteScalarSqlCommand()
    End Function

    Public Overridable Sub ExecuteNonQueryCommand(ByVal p_mySqlCommand As MySqlCommand)
        If p_mySqlCommand.Connection.State <> ConnectionState.Open Then
            p_mySqlCommand.Connection.Open()
        End If
        Try
            p_mySqlCommand.ExecuteNonQuery()
            Return
        Catch ex As Exception
            Throw

        Finally
            ' Clearing in Finally lets the caller reuse the command with fresh parameters whether
            ' the statement succeeded or threw; the affected-row count is discarded.
            p_mySqlCommand.Parameters.Clear()
        End Try
    End Sub


    <DebuggerNonUserCode()>
    Public Overridable Function GetTableByReader() As DataTable
        Try

            If Me.m_MySqlCommand.Connection.State <> ConnectionState.Open Then
                Me.m_MySqlCommand.Connection.Open()
            End If

            Dim dtrData As MySqlDataReader = m_MySqlCommand.ExecuteReader()
            Dim dtbTable As DataTable = New DataTable
            Dim intLoopColumn As Integer

            For intLoopColumn = 0 To dtrData.FieldCount - 1
                ' Each column takes the reader's field name and CLR type, so a column the reader
                ' reports as Int32 becomes an Int32 DataColumn.
                dtbTable.Columns.Add(New DataColumn(dtrData.GetName(intLoopColumn), [Type].GetType(dtrData.GetFieldType(intLoopColumn).FullName)))
            Next

            ' With no rows the method returns a table that has its columns but is empty.
            If dtrData.HasRows Then
                While dtrData.Read
                    Dim drNewRow As DataRow = dtbTable.NewRow

                    For Each objColumn As DataColumn In dtbTable.Columns
                        ' NULL cells are skipped and keep their DBNull default; a row (5, NULL)
                        ' yields 5 in column 0 and DBNull in column 1.
                        If dtrData.Item(objColumn.Ordinal) IsNot DBNull.Value Then
                            drNewRow.Item(objColumn.Ordinal) = dtrData.Item(objColumn.Ordinal)
                        End If
                    Next
                    dtbTable.Rows.Add(drNewRow)
                End While
            End If

            ' The reader is closed before the Finally block may close the connection.
            dtrData.Close()

            Return dtbTable
        Catch ex As Exception
            Throw

        Finally
            ' The connection is closed after loading, unless it holds this instance's transaction;
            ' later calls reopen it through the state check.
            If Not Me.InTransactionState AndAlso Me.m_MySqlTrans Is Nothing Then Me.m_MySqlCommand.Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Uses the caller's command; its connection is closed, unless the command belongs to a
    ''' transaction, and its parameters cleared even when reading throws.
    ''' </summary>
    Public Overridable Function GetTableByReader(ByVal p_SqlCommand As MySqlCommand) As DataTable
        Try

            ' The caller's connection is opened here when needed, so the caller may pass a command
            ' on a closed connection.
            If p_SqlCommand.Connection.State <> ConnectionState.Open Then
                p_SqlCommand.Connection.Open()
            End If

            Dim dtrData As MySqlDataReader = p_SqlCommand.ExecuteReader()
            Dim dtbTable As DataTable = New DataTable
            Dim intLoopColumn As Integer

            For intLoopColumn = 0 To dtrData.FieldCount - 1
                dtbTable.Columns.Add(New DataColumn(dtrData.GetName(intLoopColumn), [Type].GetType(dtrData.GetFieldType(intLoopColumn).FullName)))
            Next

            If dtrData.HasRows Then
                While dtrData.Read
                    Dim drNewRow As DataRow = dtbTable.NewRow

                    For Each objColumn As DataColumn In dtbTable.Columns
                        If dtrData.Item(objColumn.Ordinal) IsNot DBNull.Value Then
                            drNewRow.Item(objColumn.Ordinal) = dtrData.Item(objColumn.Ordinal)
                        End If
                    Next
                    dtbTable.Rows.Add(drNewRow)
                End While
            End If

            dtrData.Close()

            Return dtbTable
        Catch ex As Exception
            Throw

        Finally
            ' Only the command's own Transaction property protects its connection here; this
            ' instance's flag plays no part.
            If p_SqlCommand.Transaction Is Nothing Then p_SqlCommand.Connection.Close()
            p_SqlCommand.Parameters.Clear()
        End Try
    End Function

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Repeated calls do nothing; a call with disposing False skips the managed cleanup but
        ' still marks the instance disposed.
        If Not Me.disposedValue Then
            If disposing Then
                ' The shared command is always released, even when the connection stays open for a
                ' caller's transaction.
                Me.m_MySqlCommand.Dispose()
                ' A connection shared with the caller's transaction stays open for that transaction.
                If Not Me.InTransactionState Then Me.m_MySqlConnection.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Calls the overload with True so the command, and any connection this instance owns, are
        ' released.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
