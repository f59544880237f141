' Saves and deletes rows of acc_master, either inside a connection and transaction the caller
' passes in or in ones the method opens itself. SaveAccount fills in a blank reference through
' Code.Auto_Generate and stores a blank or "0" parent as NULL. It then checks the parent chain
' with ValidateParentHierarchy and updates or inserts the row in the same transaction. A method
' commits, rolls back or closes only the transaction and connection it created itself; the caller
' finishes anything it passed in.
Imports System.Data
Imports System.Data.SqlClient
Public NotInheritable Class AccountMasterRepository
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns the reference that was actually saved, so a caller passing a blank accRef learns the
    ''' generated one. On any failure an owned transaction is rolled back and the exception is
    ''' rethrown.
    ''' </summary>
    Public Shared Function SaveAccount(accRef As String, accName As String, parentAccRef As String, currCode As String, accCode As String, accType As String, Optional con As SqlConnection = Nothing, Optional trn As SqlTransaction = Nothing) As String
        Dim cn As SqlConnection = con
        Dim tr As SqlTransaction = trn
        Dim ownsConnection As Boolean = False
        Dim ownsTransaction As Boolean = False

        Try
            If cn Is Nothing Then
                cn = Code.GetConnection(60)
                ownsConnection = True
            End If
            ' A connection passed in by the caller must already be open, because it is checked
            ' here and never opened.
            If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("AccountMasterRepository.SaveAccount: connection is not available.")
            End If

            If tr Is Nothing Then
                tr = cn.BeginTransaction()
                ownsTransaction = True
            End If

            Dim savedAccRef As String = accRef
            Dim resolvedParentAccRef As Object
            ' A blank accRef means a new account. Its reference is generated on the same
            ' connection and transaction, so it belongs to the same unit of work as the insert.
            If String.IsNullOrWhiteSpace(savedAccRef) Then
                Using genCmd As New SqlCommand("", cn, tr)
                    savedAccRef = Code.Auto_Generate(genCmd, "ACC")
                End Using
            End If

            ' For example, a parentAccRef of "0", "" or Nothing becomes DBNull, which marks a root
            ' account and makes ValidateParentHierarchy return at once.
            resolvedParentAccRef = If(String.IsNullOrWhiteSpace(parentAccRef) OrElse parentAccRef = "0", CType(DBNull.Value, Object), parentAccRef)
            ' Runs before the upsert and in the same transaction, so the locks it takes on
            ' ancestor rows last until the commit.
            ValidateParentHierarchy(savedAccRef, resolvedParentAccRef, cn, tr)

            ' UPDLOCK with HOLDLOCK keeps the checked key locked, so two concurrent saves of the
            ' same reference cannot both take the INSERT branch.
            Using cmd As New SqlCommand("
SET NOCOUNT ON;
IF EXISTS (SELECT 1 FROM acc_master WITH (UPDLOCK, HOLDLOCK) WHERE acc_ref = @acc_ref)
BEGIN
    UPDATE acc_master
    SET acc_code       = @acc_code,
        acc_name       = @acc_name,
        parent_acc_ref = @parent_acc_ref,
        curr_code      = @curr_code,
        acc_type       = @acc_type
    WHERE acc_ref      = @acc_ref;
END
ELSE
BEGIN
    INSERT INTO acc_master (acc_ref, acc_name, parent_acc_ref, curr_code, acc_code, acc_type)
    VALUES (@acc_ref, @acc_name, @parent_acc_ref, @curr_code, @acc_code, @acc_type);
END;", cn, tr)
                cmd.CommandTimeout = 0

                cmd.Parameters.Add("@acc_ref", SqlDbType.NVarChar, 50).Value = savedAccRef
                ' Null text arguments are stored as empty strings, while only the parent column
                ' receives NULL.
                cmd.Parameters.Add("@acc_name", SqlDbType.NVarChar, 200).Value = If(accName, String.Empty)
                cmd.Parameters.Add("@parent_acc_ref", SqlDbType.NVarChar, 50).Value = resolvedParentAccRef
                cmd.Parameters.Add("@curr_code", SqlDbType.NVarChar, 10).Value = If(currCode, String.Empty)
                cmd.Parameters.Add("@acc_code", SqlDbType.NVarChar, 50).Value = If(accCode, String.Empty)
                cmd.Parameters.Add("@acc_type", SqlDbType.NVarChar, 50).Value = If(accType, String.Empty)
                cmd.ExecuteNonQuery()
            End Using

            ' A transaction passed in by the caller is left open here for the caller to commit.
            If ownsTransaction Then
                tr.Commit()
            End If

            Return savedAccRef
        Catch
            If ownsTransaction Then
                ' A failed rollback is ignored so that the original exception, not the rollback
                ' error, reaches the caller.
                Try
                    tr.Rollback()
                Catch
                End Try
            End If
            Throw
        Finally
            If ownsConnection AndAlso cn IsNot Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Walks up from the proposed parent one row at a time until it reaches a NULL parent. For
    ''' example, saving A with parent B, when B's parent is A: the walk visits B, reads A, then
    ''' finds A equals accRef and throws the cycle error.
    ''' </summary>
    Private Shared Sub ValidateParentHierarchy(accRef As String, parentValue As Object, con As SqlConnection, trn As SqlTransaction)
        If String.IsNullOrWhiteSpace(accRef) Then
            Throw New ArgumentException("Account reference is required.", "accRef")
        End If

        If parentValue Is Nothing OrElse parentValue Is DBNull.Value Then
            Return
        End If

        Dim parentRef As String = Convert.ToString(parentValue).Trim()
        If String.IsNullOrWhiteSpace(parentRef) OrElse parentRef = "0" Then
            Return
        End If

        ' References are compared with ordinal, case-insensitive rules, both here and in the
        ' visited set.
        If String.Equals(accRef.Trim(), parentRef, StringComparison.OrdinalIgnoreCase) Then
            Throw New InvalidOperationException("Invalid account hierarchy: an account cannot be its own parent.")
        End If

        ' The visited set catches a loop among ancestors that never passes through accRef, which
        ' would otherwise cycle until the depth limit.
        Dim visited As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Dim walkRef As String = parentRef
        Dim depth As Integer = 0

        While Not String.IsNullOrWhiteSpace(walkRef)
            If String.Equals(walkRef, accRef.Trim(), StringComparison.OrdinalIgnoreCase) Then
                Throw New InvalidOperationException("Invalid account hierarchy: the selected parent would create a cycle.")
            End If

            If visited.Contains(walkRef) Then
                Throw New InvalidOperationException("Invalid account hierarchy: the selected parent is already part of a cyclic account chain.")
            End If
            visited.Add(walkRef)

            depth += 1
            ' The 201st step up the chain is refused even when no cycle exists.
            If depth > 200 Then
                Throw New InvalidOperationException("Invalid account hierarchy: parent chain is deeper than the supported limit.")
            End If

            ' Locking each ancestor row until the transaction ends stops other transactions from
            ' changing those rows until the save completes.
            Using cmd As New SqlCommand("SELECT parent_acc_ref FROM acc_master WITH (UPDLOCK, HOLDLOCK) WHERE acc_ref = @acc_ref;", con, trn)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 60
                cmd.Parameters.Add("@acc_ref", SqlDbType.NVarChar, 50).Value = walkRef

                Using reader As SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)
                    ' When this happens on the first pass, the chosen parent is missing; on later
                    ' passes, an ancestor further up the chain is missing.
                    If Not reader.Read() Then
                        Throw New InvalidOperationException("Invalid account hierarchy: selected parent account does not exist.")
                    End If

                    If reader.IsDBNull(0) Then
                        walkRef = String.Empty
                    Else
                        walkRef = Convert.ToString(reader.GetValue(0)).Trim()
                    End If
                End Using
            End Using
        End While
    End Sub

    ''' <summary>
    ''' Follows the same ownership rules as SaveAccount. A reference with no matching row deletes
    ''' nothing and raises no error.
    ''' </summary>
    Public Shared Sub DeleteAccount(accRef As String, Optional con As SqlConnection = Nothing, Optional trn As SqlTransaction = Nothing)
        If String.IsNullOrWhiteSpace(accRef) Then
            Throw New ArgumentException("accRef is required.", "accRef")
        End If

        Dim cn As SqlConnection = con
        Dim tr As SqlTransaction = trn
        Dim ownsConnection As Boolean = False
        Dim ownsTransaction As Boolean = False

        Try
            If cn Is Nothing Then
                cn = Code.GetConnection(60)
                ownsConnection = True
            End If
            If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("AccountMasterRepository.DeleteAccount: connection is not available.")
            End If

            If tr Is Nothing Then
                tr = cn.BeginTransaction()
                ownsTransaction = True
            End If

            Using cmd As New SqlCommand("DELETE FROM acc_master WHERE acc_ref = @acc_ref;", cn, tr)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@acc_ref", SqlDbType.NVarChar, 50).Value = accRef
                cmd.ExecuteNonQuery()
            End Using

            If ownsTransaction Then
                tr.Commit()
            End If
        Catch
            If ownsTransaction Then
                Try
                    tr.Rollback()
                Catch
                End Try
            End If
            Throw
        Finally
            If ownsConnection AndAlso cn IsNot Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try
    End Sub
End Class
