''' <summary>
''' Upgrades the SQLite settings database from the version stored in application_settings to
''' g_AppDatabaseVersion.
''' </summary>
Public Class clsDatabaseUpdates

#Region "Constants"

    ''' <summary>
    ''' Raise this together with adding an UpdateDbVersionN step that lifts version N to N+1.
    ''' </summary>
    Public Const g_AppDatabaseVersion As Long = 2  ' This is the current application database version

#End Region

#Region "Private Support Functions"

    ''' <summary>
    ''' Local error handler.
    ''' </summary>
    ''' <param name="a_ex">Last exception that occurred.</param>
    ''' <param name="a_functionName">Name of the function that generated the error.</param>
    ''' <param name="a_showError">Should the error be displayed to the user.</param>
    Private Shared Sub ErrorHandlerPrivate(ByVal a_ex As System.Exception, ByVal a_functionName As String, Optional ByVal a_showError As Boolean = True, Optional ByVal a_additionalMsg As String = "", Optional ByVal a_errorMode As clsJALDANIX.ErrorModes = clsJALDANIX.ErrorModes.ErrorMode, Optional ByVal a_title As String = "")
        Call clsJALDANIX.ErrorHandlerGlobal(a_ex, "clsDatabaseUpdates." & a_functionName, a_showError, a_additionalMsg, a_errorMode, a_title)
    End Sub

#End Region

#Region "Public Functions"
    Public Shared Sub CheckDatabaseVersion(ByRef a_database As clsDatabaseSQLite)
        Try
            ' Check the current version of the database.
            Dim AppDbCurrentVersion As Integer = -1

            If Not a_database Is Nothing Then
                ' -1 means the value could not be read. Anything below 1 closes the database and
                ' sets the caller's reference to Nothing, so callers must check it afterwards.
                ' Versions above g_AppDatabaseVersion are left untouched.
                AppDbCurrentVersion = a_database.GetSingleValueInteger("SELECT setting_value FROM application_settings WHERE setting_name = 'database_version'", -1, False)
                If AppDbCurrentVersion < 1 Then
                    a_database.ShowLastError("clsDatabaseUpdates", "CheckDatabaseVersion", "Unable to check the current Database Version. Please contact Support.")
                    a_database.Close()
                    a_database = Nothing
                ElseIf AppDbCurrentVersion < g_AppDatabaseVersion Then
                    ' On failure the database stays open at its old version.
                    If UpdateAppDatabase(AppDbCurrentVersion, a_database) = False Then
                        MsgBox("An exected error has occurred - Please contact Support immediately.", MsgBoxStyle.Critical, clsJALDANIX.GetAppTitle() & " - Database Version Update Error")
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "CheckDatabaseVersion")
        End Try
    End Sub

    ''' <summary>
    ''' Update the database to the current version
    ''' </summary>
    ''' <remarks>This function is an integral part of the software upgrade process and is dependant on many other functions.  Please test thoroughly!  Please update the Application Database Version when necessary.</remarks>
    Private Shared Function UpdateAppDatabase(ByVal CurrentVersion As Integer, ByRef a_database As clsDatabaseSQLite) As Boolean
        Dim SQLB As New List(Of String)

        Try
            ' Check for a version mismatch
            If CurrentVersion = g_AppDatabaseVersion Then Return True

            ' Reset in Finally on every path.
            clsJALDANIX.UseWaitCursor = True

            ' Update the database from its current version to version 1 by calling the appropriate UpdateDbVersionX function
            UpdateDbVersion1(SQLB, CurrentVersion)

            ' Increment the Version only when necessary
            SQLB.Add("UPDATE application_settings SET setting_value = " & a_database.AddQuotes(g_AppDatabaseVersion.ToString()) & " WHERE setting_name = 'database_version'")

            ' The schema statements and the version update run as one batch, with the version
            ' update last. The stored version is always g_AppDatabaseVersion, whatever version the
            ' steps reached.
            If a_database.ExecuteSQLBatch(SQLB, True) = True Then
                Return True
            Else
                a_database.ShowLastError("modDatabaseUpdates", "UpdateEstimatingPlatformDatabase - Update Current Version", "")
                Return False
            End If
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "UpdateAppDatabase")
            Return False
        Finally
            clsJALDANIX.UseWaitCursor = False
        End Try
    End Function

#End Region

#Region "Private UpdateDbVersion Sub Functions"

    ''' <summary>
    ''' a_currentVersion is advanced ByRef so the next step sees 2, which means later steps must be
    ''' called in order after this one. Duplicate existing ids make a CREATE UNIQUE INDEX fail, and
    ''' with it the whole batch.
    ''' </summary>
    Private Shared Sub UpdateDbVersion1(ByRef a_sqlCache As List(Of String), ByRef a_currentVersion As Integer)
        Try
            If a_currentVersion = 1 Then
                a_sqlCache.Add("CREATE UNIQUE INDEX [IDX_CONNECTIONS_ID] ON [connections]([connection_id]  DESC)")
                a_sqlCache.Add("CREATE UNIQUE INDEX [IDX_TABS_ID] ON [tabs]([tab_id]  DESC)")

                a_currentVersion += 1
            End If
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "UpdateDbVersion1")
        End Try
    End Sub

#End Region

End Class
