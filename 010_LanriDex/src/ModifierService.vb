' Reads and writes three levels of POS modifier data in SQL Server: groups, headers linked to a
' group by modifire_group_id, and details linked to a header by pos_modifier_id. A caller walks
' the levels in order, loading groups first, then headers for a chosen group id, then details for
' a chosen header id. Each Save method picks INSERT when the record's id is 0 and UPDATE
' otherwise, and stamps modifiy_date with GETDATE() only on UPDATE. Every method gets its own
' connection from GetConnection(60) inside a Using block. Errors are caught and shown in a message
' box rather than thrown, so loaders return whatever rows were read and savers return False.
Imports System.Data.SqlClient

Public Class ModifierService

    ' === Load all modifier groups ===
    Public Shared Function LoadModifierGroups() As List(Of ModifierGroup)
        ' The list is created before the Try, so it is returned even when the query fails, holding
        ' any rows added before the error.
        Dim groups As New List(Of ModifierGroup)
        Try
            Using conn = GetConnection(60)
                ' Groups come back sorted by English name; the misspelled column names (modifire,
                ' modifiy) must match the table as written.
                Dim query = "SELECT * FROM pos_modifier_groups ORDER BY modifire_group_en_name"
                Using cmd As New SqlCommand(query, conn)
                    Using reader = cmd.ExecuteReader()
                        While reader.Read()
                            ' A NULL modifiy_date becomes Nothing, while auto_popup goes through
                            ' Convert.ToBoolean, so a NULL there raises an exception and ends the
                            ' load at that row.
                            Dim group As New ModifierGroup With {
                                .ModifierGroupId = reader("modifire_group_id"),
                                .EnglishName = reader("modifire_group_en_name").ToString(),
                                .ArabicName = reader("modifire_group_ar_name").ToString(),
                                .ModifiedDate = If(IsDBNull(reader("modifiy_date")), Nothing, reader("modifiy_date")),
                                .AutoPopup = Convert.ToBoolean(reader("auto_popup"))
                            }
                            groups.Add(group)
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' The exception is not rethrown, so to the caller a failed load looks like a shorter
            ' or empty list; only the message box, prefixed with the method name, shows the
            ' difference.
            MsgBox("LoadModifierGroups: " & ex.Message, MsgBoxStyle.Critical)
        End Try
        Return groups
    End Function

    ' === Load headers for a given group ===
    Public Shared Function LoadModifierHeaders(groupId As Integer) As List(Of ModifierHeader)
        Dim headers As New List(Of ModifierHeader)
        Try
            Using conn = GetConnection(60)
                ' The group id is sent as a parameter instead of being joined into the SQL text.
                Dim query = "SELECT * FROM pos_modifier_header WHERE modifire_group_id = @groupId"
                Using cmd As New SqlCommand(query, conn)
                    cmd.Parameters.AddWithValue("@groupId", groupId)
                    Using reader = cmd.ExecuteReader()
                        While reader.Read()
                            ' Only ModifierGroupId is converted explicitly with Convert.ToInt32;
                            ' ModifierId takes the raw column value and depends on Visual Basic's
                            ' implicit conversion.
                            Dim header As New ModifierHeader With {
                            .ModifierId = reader("pos_modifier_id"),
                            .EnglishName = reader("pos_modifier_en_name").ToString(),
                            .ArabicName = reader("pos_modifier_ar_name").ToString(),
                            .PrintEnglishName = reader("pos_modifier_print_en_name").ToString(),
                            .PrintArabicName = reader("pos_modifier_print_ar_name").ToString(),
                            .ModifiedDate = If(IsDBNull(reader("modifiy_date")), Nothing, reader("modifiy_date")),
                            .ModifierGroupId = Convert.ToInt32(reader("modifire_group_id"))
                        }
                            headers.Add(header)
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("LoadModifierHeaders: " & ex.Message, MsgBoxStyle.Critical)
        End Try
        Return headers
    End Function

    ' === Load details for a given modifier ===
    Public Shared Function LoadModifierDetails(modifierId As Integer) As List(Of ModifierDetail)
        Dim details As New List(Of ModifierDetail)
        Try
            Using conn = GetConnection(60)
                ' Details are filtered by header id, so a header with no details gives an empty
                ' list, not an error.
                Dim query = "SELECT * FROM pos_modifier_details WHERE pos_modifier_id = @modifierId"
                Using cmd As New SqlCommand(query, conn)
                    cmd.Parameters.AddWithValue("@modifierId", modifierId)
                    Using reader = cmd.ExecuteReader()
                        While reader.Read()
                            ' Numeric and date columns go through IsNull with Nothing as the
                            ' fallback, while item code, barcode and captions use ToString, which
                            ' turns a database NULL into an empty string.
                            Dim detail As New ModifierDetail With {
                            .ModifierItemId = reader("pos_modifier_item_id"),
                            .ModifierId = reader("pos_modifier_id"),
                            .ItemCode = reader("itemCode").ToString(),
                            .Qty = IsNull(reader("qty"), Nothing),
                            .Barcode = reader("barcode").ToString(),
                            .Factor = IsNull(reader("factor"), Nothing),
                            .MinQty = IsNull(reader("min_qty"), Nothing),
                            .MaxQty = IsNull(reader("max_qty"), Nothing),
                            .Price = IsNull(reader("price"), Nothing),
                            .ModifiedDate = IsNull(reader("modifiy_date"), Nothing),
                            .CaptionEnglishName = reader("caption_en_name").ToString(),
                            .CaptionArabicName = reader("caption_ar_name").ToString()
                        }
                            details.Add(detail)
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("LoadModifierDetails: " & ex.Message, MsgBoxStyle.Critical)
        End Try
        Return details
    End Function

    ' === Save Group ===
    Public Shared Function SaveGroup(group As ModifierGroup) As Boolean
        Try
            Using conn = GetConnection(60)
                ' The id decides the statement: a group with ModifierGroupId 0 is inserted and the
                ' database assigns the new id, while ModifierGroupId 5 updates the row whose id is
                ' 5.
                Dim isInsert = group.ModifierGroupId = 0
                ' The INSERT leaves modifiy_date out, so new rows get no timestamp from this code;
                ' only the UPDATE sets it.
                Dim query = If(isInsert,
                           "INSERT INTO pos_modifier_groups (modifire_group_en_name, modifire_group_ar_name, auto_popup) 
                           VALUES (@en, @ar, @popup)",
                           "UPDATE pos_modifier_groups SET 
                            modifire_group_en_name = @en,
                            modifire_group_ar_name = @ar,
                            auto_popup = @popup,
                            modifiy_date = GETDATE()
                           WHERE modifire_group_id = @id")
                Using cmd As New SqlCommand(query, conn)
                    cmd.Parameters.AddWithValue("@en", group.EnglishName)
                    cmd.Parameters.AddWithValue("@ar", group.ArabicName)
                    cmd.Parameters.AddWithValue("@popup", group.AutoPopup)
                    ' @id is added only for a positive id. A negative id still selects the UPDATE
                    ' but supplies no @id, so the command fails and the method returns False.
                    If group.ModifierGroupId > 0 Then cmd.Parameters.AddWithValue("@id", group.ModifierGroupId)
                    ' The affected row count is ignored, so an UPDATE whose id matches no row
                    ' still reaches Return True.
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            ' True means only that no exception occurred, not that a row changed.
            Return True
        Catch ex As Exception
            MsgBox("SaveGroup: " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ' === Save Header ===
    Public Shared Function SaveHeader(header As ModifierHeader) As Boolean
        Try
            Using conn = GetConnection(60)
                ' Same rule as SaveGroup: ModifierId 0 inserts, and any other value updates that
                ' header.
                Dim isInsert = header.ModifierId = 0
                ' The UPDATE also rewrites modifire_group_id, so saving a header with a different
                ' group id moves it to that group.
                Dim query = If(isInsert,
                           "INSERT INTO pos_modifier_header 
                           (pos_modifier_en_name, pos_modifier_ar_name, pos_modifier_print_en_name, pos_modifier_print_ar_name, modifire_group_id)
                           VALUES (@en, @ar, @pen, @par, @group_id)",
                           "UPDATE pos_modifier_header SET 
                            pos_modifier_en_name = @en,
                            pos_modifier_ar_name = @ar,
                            pos_modifier_print_en_name = @pen,
                            pos_modifier_print_ar_name = @par,
                            modifiy_date = GETDATE(),
                            modifire_group_id = @group_id
                           WHERE pos_modifier_id = @id")
                Using cmd As New SqlCommand(query, conn)
                    cmd.Parameters.AddWithValue("@en", header.EnglishName)
                    cmd.Parameters.AddWithValue("@ar", header.ArabicName)
                    cmd.Parameters.AddWithValue("@pen", header.PrintEnglishName)
                    cmd.Parameters.AddWithValue("@par", header.PrintArabicName)
                    ' @group_id is bound for both statements because both the INSERT and the
                    ' UPDATE use it.
                    cmd.Parameters.AddWithValue("@group_id", header.ModifierGroupId)
                    If header.ModifierId > 0 Then cmd.Parameters.AddWithValue("@id", header.ModifierId)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            Return True
        Catch ex As Exception
            MsgBox("SaveHeader: " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ' === Save Detail ===
    Public Shared Function SaveDetail(detail As ModifierDetail) As Boolean
        Try
            Using conn = GetConnection(60)
                ' ModifierItemId 0 inserts a new detail row; a positive value updates the row with
                ' that id.
                Dim isInsert = detail.ModifierItemId = 0
                Dim query = If(isInsert,
                           "INSERT INTO pos_modifier_details 
                          (pos_modifier_id, itemCode, qty, barcode, factor, min_qty, max_qty, price, caption_en_name, caption_ar_name)
                           VALUES (@modid, @item, @qty, @barcode, @factor, @min, @max, @price, @cen, @car)",
                           "UPDATE pos_modifier_details SET 
                            pos_modifier_id = @modid,
                            itemCode = @item,
                            qty = @qty,
                            barcode = @barcode,
                            factor = @factor,
                            min_qty = @min,
                            max_qty = @max,
                            price = @price,
                            caption_en_name = @cen,
                            caption_ar_name = @car,
                            modifiy_date = GETDATE()
                           WHERE pos_modifier_item_id = @id")
                Using cmd As New SqlCommand(query, conn)
                    cmd.Parameters.AddWithValue("@modid", detail.ModifierId)
                    cmd.Parameters.AddWithValue("@item", detail.ItemCode)
                    ' CObj boxes the value so the If operator can fall back to DBNull.Value when
                    ' it is Nothing. ADO.NET treats a parameter whose value is Nothing as not
                    ' supplied, so without this the command would fail instead of storing NULL.
                    cmd.Parameters.AddWithValue("@qty", If(CObj(detail.Qty), DBNull.Value))
                    ' Barcode, item code and captions are passed without the DBNull fallback, so a
                    ' Nothing string in any of them makes the command fail, which the method
                    ' reports as False.
                    cmd.Parameters.AddWithValue("@barcode", detail.Barcode)
                    cmd.Parameters.AddWithValue("@factor", If(CObj(detail.Factor), DBNull.Value))
                    cmd.Parameters.AddWithValue("@min", If(CObj(detail.MinQty), DBNull.Value))
                    cmd.Parameters.AddWithValue("@max", If(CObj(detail.MaxQty), DBNull.Value))
                    cmd.Parameters.AddWithValue("@price", If(CObj(detail.Price), DBNull.Value))
                    cmd.Parameters.AddWithValue("@cen", detail.CaptionEnglishName)
                    cmd.Parameters.AddWithValue("@car", detail.CaptionArabicName)
                    ' The id is bound last and only for updates, matching the WHERE clause of the
                    ' UPDATE text.
                    If detail.ModifierItemId > 0 Then cmd.Parameters.AddWithValue("@id", detail.ModifierItemId)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            Return True
        Catch ex As Exception
            ' As in the other savers, the message box is the only report of the failure; the
            ' caller gets just False.
            MsgBox("SaveDetail: " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

End Class
