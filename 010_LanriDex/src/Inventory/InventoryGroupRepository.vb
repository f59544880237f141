' Manages rows of the sc_groups table: resolving a group name to its code and creating the group
' when none matches, ensuring and updating groups from an InventoryItemCategoryModel, and deleting
' groups by code. Each public method validates its argument, then hands a Core function to
' RunInScope. RunInScope either opens its own connection and transaction or reuses the caller's.
' Core functions assume an open connection and call each other inside one transaction, as
' AddOrEnsureGroupCore does with ResolveGroupCodeCore. A lookup-or-insert and the update that
' follows it therefore commit or roll back together.
Option Strict On
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
Imports GreenTechEventViewer
Imports System.Xml.Serialization

Namespace Inventory
    Public NotInheritable Class InventoryGroupRepository

        ''' <summary>
        ''' The private constructor blocks instances; every member of the class is Shared.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Runs work against one connection and transaction. With no externalCon, it opens a
        ''' connection through GetConnection, begins a transaction, commits on success, rolls back
        ''' on any exception and disposes the connection. With externalCon, it only checks that the
        ''' connection is open and passes externalTran through unchanged, even when it is Nothing.
        ''' Commit, rollback and disposal are then left to the caller. Any failure is logged under
        ''' opName and rethrown.
        ''' </summary>
        Private Shared Function RunInScope(Of T)(
        ByVal externalCon As SqlConnection,
        ByVal externalTran As SqlTransaction,
        ByVal work As Func(Of SqlConnection, SqlTransaction, T),
        ByVal opName As String) As T

            ' ownsConnection governs every later branch: Commit, Rollback and Dispose happen only
            ' for a connection opened here.
            Dim ownsConnection As Boolean = (externalCon Is Nothing)
            Dim con As SqlConnection = externalCon
            Dim tran As SqlTransaction = externalTran

            Try
                If ownsConnection Then
                    con = GetConnection(60)
                    If con Is Nothing OrElse con.State <> ConnectionState.Open Then
                        Throw New InvalidOperationException("Connection is not open.")
                    End If
                    tran = con.BeginTransaction()
                Else
                    If con Is Nothing OrElse con.State <> ConnectionState.Open Then
                        Throw New InvalidOperationException("Connection is not open.")
                    End If
                End If

                Dim result As T = work(con, tran)

                If ownsConnection AndAlso tran IsNot Nothing Then
                    tran.Commit()
                End If

                Return result

            Catch ex As Exception
                If ownsConnection AndAlso tran IsNot Nothing Then
                    ' A failing Rollback is swallowed, so the original exception is the one logged
                    ' and rethrown, not the rollback error.
                    Try
                        tran.Rollback()
                    Catch
                    End Try
                End If
                GreenTechEvent.Message(opName & ": " & ex.Message, EventLogEntryType.Error, GetType(InventoryGroupRepository).FullName)
                Throw
            Finally
                ' Finally runs after Commit or Rollback, so the owned connection is disposed only
                ' once its transaction has ended.
                If ownsConnection AndAlso con IsNot Nothing Then
                    con.Dispose()
                End If
            End Try
        End Function

        Public Shared Function ResolveGroupCode(ByVal groupKey As String,
                                            Optional ByVal externalCon As SqlConnection = Nothing,
                                            Optional ByVal externalTran As SqlTransaction = Nothing) As String

            Dim gk As String = groupKey
            ' A blank or whitespace key returns Nothing before any connection is opened.
            If String.IsNullOrWhiteSpace(gk) Then Return Nothing
            Return RunInScope(Of String)(externalCon, externalTran,
                                 Function(con, tran)
                                     Return ResolveGroupCodeCore(gk, con, tran)
                                 End Function,
                                 "ResolveGroupCode")
        End Function
        ''' <summary>
        ''' Turns a group key into a code. After trimming, a numeric key is taken to be a code
        ''' already and returned with no query, so " 105 " gives "105". Any other key is looked up
        ''' by name, and when no row matches, a new group is inserted and its code returned. If the
        ''' insert yields no value, the trimmed key itself is returned.
        ''' </summary>
        Private Shared Function ResolveGroupCodeCore(ByVal groupKey As String,
                                                 ByVal con As SqlConnection,
                                                 ByVal tran As SqlTransaction) As String

            Dim value As String = groupKey.Trim()

            If IsNumeric(value) Then Return value

            ' If several rows share the name, the lowest code wins. UPDLOCK and HOLDLOCK keep the
            ' name range locked until the transaction ends, so a concurrent caller waits here.
            Using selCmd As New SqlCommand(
            "SELECT TOP (1) code 
 FROM sc_groups WITH (UPDLOCK, HOLDLOCK) 
 WHERE name = @name 
 ORDER BY code;",
            con, tran)
                selCmd.CommandType = CommandType.Text
                ' A CommandTimeout of 0 removes the time limit, so the command keeps waiting while
                ' another transaction holds the locks taken below.
                selCmd.CommandTimeout = 0
                selCmd.Parameters.Add("@name", SqlDbType.NVarChar, 200).Value = value

                Dim obj As Object = selCmd.ExecuteScalar()
                If obj IsNot Nothing AndAlso obj IsNot DBNull.Value Then
                    Return CStr(obj)
                End If
            End Using
            ' A new group gets the default cl_shortcut layout as its style. If serialization
            ' fails, the empty result becomes a NULL group_style.
            Dim groupStyleJson As String = cl_shortcut.SerializeShortcut(New cl_shortcut())
            ' The new code is one more than the current MAX(TRN), read under UPDLOCK and HOLDLOCK
            ' so a concurrent insert waits for the lock. For example, a maximum of 41 gives "42",
            ' and an empty table gives ISNULL(NULL, 0) + 1 = "1".
            Using insCmd As New SqlCommand(
            "DECLARE @newCode varchar(50);
DECLARE @dt datetime = GETDATE();

SET @newCode = CAST(ISNULL((SELECT MAX(TRN) FROM sc_groups WITH (UPDLOCK, HOLDLOCK)),0) + 1 AS varchar(50));

INSERT INTO sc_groups(code, name, parent, create_date, display_in_pos, group_style)
VALUES(@newCode, @name, NULL, @dt, 1, @group_style);

SELECT @newCode;",
            con, tran)
                insCmd.CommandType = CommandType.Text
                insCmd.CommandTimeout = 0
                insCmd.Parameters.Add("@name", SqlDbType.NVarChar, 200).Value = value
                ' A size of -1 maps the parameter to nvarchar(max).
                insCmd.Parameters.Add("@group_style", SqlDbType.NVarChar, -1).Value = If(Not String.IsNullOrEmpty(groupStyleJson), CType(groupStyleJson, Object), DBNull.Value)

                Dim obj As Object = insCmd.ExecuteScalar()
                If obj IsNot Nothing AndAlso obj IsNot DBNull.Value Then
                    Return CStr(obj)
                End If
            End Using

            Return value
        End Function

#Region "Disposition API"

        ' ADD — ensure/create + optional field updates, returns GroupCode
        Public Shared Function AddOrEnsureGroup(ByVal model As InventoryItemCategoryModel,
                                            Optional ByVal externalCon As SqlConnection = Nothing,
                                            Optional ByVal externalTran As SqlTransaction = Nothing) As String

            ' GroupName is required because it drives the lookup; any GroupCode already on the
            ' model is ignored and later overwritten.
            If model Is Nothing OrElse String.IsNullOrWhiteSpace(model.GroupName) Then
                Throw New ArgumentException("GroupName is required.")
            End If
            Return RunInScope(Of String)(externalCon, externalTran,
                                 Function(con, tran)
                                     Return AddOrEnsureGroupCore(model, con, tran)
                                 End Function,
                                 "AddOrEnsureGroup")
        End Function

        Private Shared Function AddOrEnsureGroupCore(ByVal model As InventoryItemCategoryModel,
                                     ByVal con As SqlConnection,
                                     ByVal tran As SqlTransaction) As String
            ' Resolving first means a missing group is created with defaults and then updated in
            ' the same transaction; a numeric GroupName is treated as an existing code.
            Dim groupCode As String = ResolveGroupCodeCore(model.GroupName, con, tran)

            ' The update overwrites parent, display_in_pos and group_style with whatever the model
            ' holds. A blank Parent or an empty GroupStyle writes NULL, replacing the default
            ' style the insert just stored. The name is left untouched.
            Using updCmd As New SqlCommand(
            "UPDATE sc_groups
   SET parent = @parent,
       display_in_pos = @display_in_pos,
       group_style = @group_style
 WHERE code = @code;",
            con, tran)
                updCmd.CommandType = CommandType.Text
                updCmd.CommandTimeout = 0
                updCmd.Parameters.Add("@code", SqlDbType.NVarChar, 50).Value = groupCode
                updCmd.Parameters.Add("@parent", SqlDbType.NVarChar, 50).Value = If(Not String.IsNullOrWhiteSpace(model.Parent), CType(model.Parent, Object), DBNull.Value)
                updCmd.Parameters.Add("@display_in_pos", SqlDbType.Int).Value = If(model.DisplayInPos, 1, 0)
                updCmd.Parameters.Add("@group_style", SqlDbType.NVarChar, -1).Value = If(Not String.IsNullOrEmpty(model.GroupStyle), CType(model.GroupStyle, Object), DBNull.Value)
                updCmd.ExecuteNonQuery()
            End Using

            ' The resolved code is also written back to the model, so callers can read it there.
            model.GroupCode = groupCode
            Return groupCode
        End Function

        Public Shared Sub UpdateGroup(ByVal model As InventoryItemCategoryModel,
                                Optional ByVal externalCon As SqlConnection = Nothing,
                                Optional ByVal externalTran As SqlTransaction = Nothing)

            ' The row is matched by GroupCode alone; GroupName is written exactly as the model
            ' holds it.
            If model Is Nothing OrElse String.IsNullOrWhiteSpace(model.GroupCode) Then
                Throw New ArgumentException("GroupCode is required for UpdateGroup.")
            End If
            RunInScope(Of Integer)(externalCon, externalTran,
                           Function(con, tran)
                               UpdateGroupCore(model, con, tran)
                               Return 0
                           End Function,
                           "UpdateGroup")
        End Sub
        Private Shared Sub UpdateGroupCore(ByVal model As InventoryItemCategoryModel,
                                       ByVal con As SqlConnection,
                                       ByVal tran As SqlTransaction)

            Using updCmd As New SqlCommand(
        "UPDATE sc_groups
   SET name = @name,
       parent = @parent,
       display_in_pos = @display_in_pos,
       group_style = @group_style
 WHERE code = @code;",
        con, tran)
                updCmd.CommandType = CommandType.Text
                updCmd.CommandTimeout = 0
                updCmd.Parameters.Add("@code", SqlDbType.NVarChar, 50).Value = model.GroupCode
                updCmd.Parameters.Add("@name", SqlDbType.NVarChar, 200).Value = model.GroupName
                updCmd.Parameters.Add("@parent", SqlDbType.NVarChar, 50).Value = If(Not String.IsNullOrWhiteSpace(model.Parent), CType(model.Parent, Object), DBNull.Value)
                updCmd.Parameters.Add("@display_in_pos", SqlDbType.Int).Value = If(model.DisplayInPos, 1, 0)
                updCmd.Parameters.Add("@group_style", SqlDbType.NVarChar, -1).Value = If(Not String.IsNullOrEmpty(model.GroupStyle), CType(model.GroupStyle, Object), DBNull.Value)
                ' The affected-row count is not checked, so an unknown code updates nothing and
                ' raises no error.
                updCmd.ExecuteNonQuery()
            End Using
        End Sub

        Public Shared Sub DeleteGroup(ByVal groupCode As String,
                                  Optional ByVal externalCon As SqlConnection = Nothing,
                                  Optional ByVal externalTran As SqlTransaction = Nothing)

            If String.IsNullOrWhiteSpace(groupCode) Then
                Throw New ArgumentException("groupCode is required for DeleteGroup.")
            End If
            RunInScope(Of Integer)(externalCon, externalTran,
                           Function(con, tran)
                               DeleteGroupCore(groupCode, con, tran)
                               Return 0
                           End Function,
                           "DeleteGroup")
        End Sub

        Private Shared Sub DeleteGroupCore(ByVal groupCode As String,
                                   ByVal con As SqlConnection,
                                   ByVal tran As SqlTransaction)

            Using delCmd As New SqlCommand("DELETE FROM sc_groups WHERE code = @code;", con, tran)
                delCmd.CommandType = CommandType.Text
                delCmd.CommandTimeout = 0
                delCmd.Parameters.Add("@code", SqlDbType.NVarChar, 50).Value = groupCode
                ' As with the update, a code that matches no row deletes nothing and raises no
                ' error.
                delCmd.ExecuteNonQuery()
            End Using
        End Sub

#End Region

    End Class
End Namespace
