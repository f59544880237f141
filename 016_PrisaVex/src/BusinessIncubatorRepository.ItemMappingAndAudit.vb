' Private shared helpers for the repository run SQL on a SqlCommand that the caller supplies. They
' upsert a contract's supplier-item mapping, write an audit row, build a serialized default group
' style, clean text and quote identifiers. The two SQL helpers clear the parameters and replace
' CommandText each time, so one command, with its connection and any transaction, can be reused
' for statements run in sequence.
Imports System.Data.SqlClient

Partial Public NotInheritable Class BusinessIncubatorRepository

    Private Shared Sub UpsertIncubatorItemMapping(
        cmd As SqlCommand,
        contractId As Integer,
        itemCode As String,
        productDate As Date?,
        expireDate As Date?,
        shelfCode As String,
        userId As String
    )
        ' Clearing removes parameters left over from the statement this command ran before, so
        ' only this statement's parameters are sent.
        cmd.Parameters.Clear()
        ' The barcode is the lowest Bar_code for the item, or NULL if it has none. COLLATE
        ' DATABASE_DEFAULT on both sides stops collation conflicts between the tables. On update,
        ' a NULL barcode, an empty shelf code or a NULL date keeps the stored value, and status is
        ' set back to ACTIVE.
        cmd.CommandText = "
DECLARE @barcode varchar(100);
SET @barcode = (SELECT TOP 1 Bar_code FROM SC_BAR_CODE WHERE item_code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT ORDER BY Bar_code);

IF NOT EXISTS (SELECT 1 FROM business_incubator_supplier_item WHERE contract_id = @contract_id AND item_code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT)
BEGIN
    INSERT INTO business_incubator_supplier_item
        (contract_id, item_code, barcode, shelf_code, product_date, expire_date, status, created_by, created_date, modified_by, modified_date)
    VALUES
        (@contract_id, @item_code, @barcode, @shelf_code, @product_date, @expire_date, 'ACTIVE', @user_id, GETDATE(), @user_id, GETDATE());
END
ELSE
BEGIN
    UPDATE business_incubator_supplier_item
    SET barcode = ISNULL(@barcode, barcode),
        shelf_code = CASE WHEN @shelf_code = '' THEN shelf_code ELSE @shelf_code END,
        product_date = CASE WHEN @product_date IS NULL THEN product_date ELSE @product_date END,
        expire_date = CASE WHEN @expire_date IS NULL THEN expire_date ELSE @expire_date END,
        status = 'ACTIVE',
        modified_by = @user_id,
        modified_date = GETDATE()
    WHERE contract_id = @contract_id
      AND item_code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT;
END;"
        cmd.Parameters.Add("@contract_id", SqlDbType.Int).Value = contractId
        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = itemCode
        ' CleanText turns Nothing or blanks into an empty string, which the SQL CASE treats as
        ' "keep the current shelf code".
        cmd.Parameters.Add("@shelf_code", SqlDbType.VarChar, 50).Value = CleanText(shelfCode)
        Dim productDateParameter = cmd.Parameters.Add("@product_date", SqlDbType.DateTime)
        If productDate.HasValue Then
            ' .Date drops the time, so a value at 14:30 is stored at midnight of the same day.
            productDateParameter.Value = productDate.Value.Date
        Else
            ' NULL here makes the update keep the stored date, or inserts NULL for a new row.
            productDateParameter.Value = DBNull.Value
        End If
        Dim expireDateParameter = cmd.Parameters.Add("@expire_date", SqlDbType.DateTime)
        If expireDate.HasValue Then
            expireDateParameter.Value = expireDate.Value.Date
        Else
            expireDateParameter.Value = DBNull.Value
        End If
        cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = CleanText(userId)
        cmd.ExecuteNonQuery()
    End Sub

    Private Shared Sub Audit(
        cmd As SqlCommand,
        actionCode As String,
        entityName As String,
        entityKey As String,
        note As String,
        userId As String
    )
        ' The parameters are cleared for the same reuse reason as in the upsert, and the row's
        ' time comes from the server's GETDATE().
        cmd.Parameters.Clear()
        cmd.CommandText = "
INSERT INTO business_incubator_action_audit
    (action_code, entity_name, entity_key, action_note, user_id, action_date)
VALUES
    (@action_code, @entity_name, @entity_key, @action_note, @user_id, GETDATE());"
        cmd.Parameters.Add("@action_code", SqlDbType.VarChar, 60).Value = CleanText(actionCode)
        cmd.Parameters.Add("@entity_name", SqlDbType.VarChar, 60).Value = CleanText(entityName)
        cmd.Parameters.Add("@entity_key", SqlDbType.VarChar, 100).Value = CleanText(entityKey)
        ' Only the note is NVarChar, so non-ASCII text survives there; the other fields are
        ' VarChar.
        cmd.Parameters.Add("@action_note", SqlDbType.NVarChar, 1000).Value = CleanText(note)
        cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = CleanText(userId)
        cmd.ExecuteNonQuery()
    End Sub

    Private Shared Function BuildDefaultGroupStyle(supplierShortName As String) As String
        ' The supplier short name becomes the group name, with fixed fonts and colours and a 4 by
        ' 4 item grid.
        Dim style As New LanriDex.cl_shortcut(0) With {
            .GroupName = supplierShortName,
            .GroupFontName = "Tahoma",
            .GroupFontSize = 13,
            .GroupBackColor = Color.FromArgb(37, 99, 235),
            .GroupFontColor = Color.White,
            .GroupFontStyle = FontStyle.Bold,
            .ItemFontName = "Tahoma",
            .ItemFontSize = 12,
            .ItemsBackColor = Color.FromArgb(248, 250, 252),
            .ItemFontColor = Color.FromArgb(15, 23, 42),
            .ItemsColumnsCount = 4,
            .ItemsRowsCount = 4
        }
        Return LanriDex.cl_shortcut.SerializeShortcut(style)
    End Function

    Private Shared Function NormalizeSupplierShortName(value As String) As String
        Return CleanText(value)
    End Function

    Private Shared Function CleanText(value As String) As String
        ' Nothing becomes an empty string, so callers never pass a null on, and surrounding
        ' whitespace is trimmed.
        Return If(value Is Nothing, String.Empty, value.Trim())
    End Function

    Private Shared Function QuoteIdentifier(identifier As String) As String
        ' Closing brackets are doubled so the name stays one identifier; "a]b" becomes "[a]]b]".
        Return "[" & identifier.Replace("]", "]]") & "]"
    End Function

    Private Shared Sub EnsureOpenConnection(con As SqlConnection)
        If con Is Nothing Then
            Throw New InvalidOperationException("Database connection is not available.")
        End If

        ' The connection is opened only when it is not already Open, so an open connection and its
        ' work are left as they are.
        If con.State <> ConnectionState.Open Then
            con.Open()
        End If
    End Sub

End Class
