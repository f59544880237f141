' Builds and manages the item-lines grid of a document screen, plus the item-history window opened
' from a selected line. initialGrid does the first setup: it fills the tax and price-list combos,
' reads the expiry flags and stores the document. It then runs BuildItemsColumns, BindItemsGrid
' and the blank-row check, in that order; RefreshAll repeats those last three steps. Columns
' depend on the document type and on the shared SysTaxHeaders list, and widths are given out as
' shares of the grid width. Header clicks sort the bound list in place through reflection, with
' each property's direction kept in _sortDir.
Imports LanriDex
Imports LanriDex.DbValueHelper
Partial Public Class UsrDocumentTransactions
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Bold header font owned by this control; BuildItemsColumns swaps in a new one and disposes
    ''' the one it replaced.
    ''' </summary>
    Private _columnHeaderBoldFont As Font



    ''' <summary>
    ''' Reuses one open history window across the application, creating and showing it only when
    ''' none is open or the found one is disposed.
    ''' </summary>
    Private Sub OpenSelectedItemHistory(sender As Object, e As EventArgs)
        Try
            Dim selected = GetSelectedItem()
            ' A line with no item code (for example the blank entry row) has no history to show.
            If selected Is Nothing OrElse String.IsNullOrWhiteSpace(selected.ItemCode) Then
                MsgBox("No item selected to view history.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            Dim historyForm As frm_item_history = Nothing

            For Each f As Form In Application.OpenForms
                If TypeOf f Is frm_item_history Then
                    historyForm = DirectCast(f, frm_item_history)
                    Exit For
                End If
            Next

            ' A new window is owned by the form hosting this control, so it stays above that form;
            ' without a host form it is shown unowned.
            If historyForm Is Nothing OrElse historyForm.IsDisposed Then
                historyForm = New frm_item_history()

                Dim ownerForm As Form = Me.FindForm()
                If ownerForm IsNot Nothing Then
                    AddHandler ownerForm.FormClosed, Sub() historyForm = Nothing
                    historyForm.Show(ownerForm)
                Else
                    historyForm.Show()
                End If
            End If

            ' Code and name are set before Load_item_details, so the reused window reloads for the
            ' newly selected item and not the one it last showed.
            historyForm.Item_Code = selected.ItemCode
            historyForm.txt_item_name.Text = GetInsightItemName(selected)

            ' Restores a minimised window before bringing it forward, so a reused window becomes
            ' visible again.
            historyForm.WindowState = FormWindowState.Normal
            historyForm.BringToFront()
            historyForm.Activate()
            historyForm.Load_item_details()
        Catch ex As Exception
            MsgBox("Open item history failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the same sender and arguments to the item-card button handler, so the menu entry and
    ''' the button behave the same.
    ''' </summary>
    Private Sub OpenSelectedItemCard(sender As Object, e As EventArgs)
        btnItemCard_click(sender, e)
    End Sub

    ''' <summary>
    ''' Order matters: the currency format comes before the columns that read it, and the expiry
    ''' flags and DocumentMaster are set before BuildItemsColumns, which reads both. If no tax
    ''' headers are loaded, the method exits before the document is stored or the grid is built.
    ''' </summary>
    Public Sub initialGrid(document As DocumentMasterModel)
        If IsInDesigner Then Return

        Try
            ApplyDocumentCurrencyFormat(document)

            Dim headers = LanriDex.LanriDex.SysTaxHeaders
            If headers Is Nothing OrElse headers.Count = 0 Then
                Exit Sub
            End If

            With cmbTax.ComboBox
                .BeginUpdate()

                ' The source is cleared first and set last, after DisplayMember and ValueMember,
                ' so the combo binds to the list once with the members already in place.
                .DataSource = Nothing

                .DisplayMember = If(Selected_language = LanriDex.LanriDex.Language.English, "EnName", "ArName")
                .ValueMember = "Id"

                .DataSource = headers
                .EndUpdate()
            End With

            PriceListManager.LoadComboBox(cmbPriceList.ComboBox, True, False)
            cmbPriceList.ComboBox.SelectedValue = selectedPriceList

            ' These two flags decide in BuildExpiryColumns whether batch and date columns exist.
            salesexpireiteminfo = DbBool(get_system_parameter_value("salesexpireiteminfo"))
            purchaseexpireiteminfo = DbBool(get_system_parameter_value("purchaseexpireiteminfo"))
            DocumentMaster = document

            NormalizeDocumentLinesForDisplay()
            BuildItemsColumns()
            BindItemsGrid()

            ' A document whose lines all have a code or barcode gets one extra blank line for
            ' entry; an existing blank line is reused instead of adding a second.
            If Not HasIncompleteItemRow() Then
                AddNewRow(Nothing)
            End If
            InitImportButtons()
            initiateCopyFrom()

        Catch ex As Exception
            MsgBox("initialGrid failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub



    ''' <summary>
    ''' Rebuilds columns and rebinds the current DocumentMaster without reloading combos or system
    ''' parameters, so initialGrid must have stored a document first.
    ''' </summary>
    Public Sub RefreshAll()
        Try
            BuildItemsColumns()
            BindItemsGrid()

            If Not HasIncompleteItemRow() Then
                AddNewRow(Nothing)
            End If
        Catch ex As Exception
            MsgBox("RefreshAll failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' A row counts as incomplete when both its item code and its barcode are null, empty or
    ''' whitespace. Rows not bound to a BillTransaction, and the grid's new-row placeholder, are
    ''' skipped.
    ''' </summary>
    Private Function HasIncompleteItemRow() As Boolean
        For Each row As DataGridViewRow In DataGridView1.Rows
            If row.IsNewRow Then Continue For

            Dim item = TryCast(row.DataBoundItem, BillTransaction)
            If item Is Nothing Then Continue For

            If String.IsNullOrWhiteSpace(item.ItemCode) AndAlso
               String.IsNullOrWhiteSpace(item.Barcode) Then

                Return True
            End If
        Next

        Return False
    End Function


    ''' <summary>
    ''' Needs columns to exist already; with none it does nothing, so BuildItemsColumns must run
    ''' first.
    ''' </summary>
    Public Sub BindItemsGrid()
        If IsInDesigner Then Return

        Try
            If DataGridView1.Columns.Count = 0 Then Exit Sub

            If DocumentMaster.items Is Nothing Then
                DocumentMaster.items = New List(Of BillTransaction)
            End If

            If LanriDex.LanriDex.SysTaxHeaders Is Nothing OrElse LanriDex.LanriDex.SysTaxHeaders.Count = 0 Then
                LanriDex.LanriDex.SysTaxHeaders = GreenTechTaxManager.TaxDataLoader.LoadAllSysTaxHeaders()
            End If

            Dim bs = TryCast(DataGridView1.DataSource, BindingSource)
            If bs Is Nothing Then
                bs = New BindingSource()
                DataGridView1.DataSource = bs
            End If

            ' The flag marks that lines are being loaded, not typed, while each line is normalised
            ' and hooked; the Finally clears it even when a step throws.
            _loadingDocumentLines = True
            Try
                For Each item In DocumentMaster.items
                    NormalizeDocumentLineForDisplay(item)
                    HookItem(item)
                Next

                ' The BindingSource wraps DocumentMaster.items itself, so grid edits and the Add
                ' below change the document's own list.
                bs.DataSource = DocumentMaster.items

                ' An empty document gets one blank BillTransaction. HasIncompleteItemRow then sees
                ' it as incomplete, so callers do not add another.
                If bs.Count = 0 Then
                    bs.Add(New BillTransaction())
                End If
            Finally
                _loadingDocumentLines = False
            End Try

        Catch ex As Exception
            MsgBox("BindItemsGrid: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the shared tax headers here too, since the finance tax column and the grid binding
    ''' both read that list.
    ''' </summary>
    Public Sub BuildItemsColumns()
        If IsInDesigner Then Return
        If LanriDex.LanriDex.SysTaxHeaders Is Nothing OrElse LanriDex.LanriDex.SysTaxHeaders.Count = 0 Then
            LanriDex.LanriDex.SysTaxHeaders = GreenTechTaxManager.TaxDataLoader.LoadAllSysTaxHeaders()
        End If
        Try
            With DataGridView1
                .SuspendLayout()

                ' The grid is disabled and its layout suspended while columns are cleared and
                ' rebuilt; the Finally re-enables it and resumes layout even after a failure.
                .Enabled = False
                .Columns.Clear()
                .AutoGenerateColumns = False
                ' Adding is turned off because blank lines are added through the bound list, not
                ' through the grid's own new row.
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = True
                .AllowUserToResizeColumns = True
                .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .RowTemplate.Height = 32
                .RowHeadersWidth = 36
                .ScrollBars = ScrollBars.Both
                .BorderStyle = BorderStyle.FixedSingle
                .BackgroundColor = Color.FromArgb(247, 249, 252)
                .GridColor = Color.FromArgb(214, 222, 232)
                .EnableHeadersVisualStyles = False
                .ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(232, 238, 247)
                .ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(31, 41, 55)
                ' The new bold font is assigned before the old one is disposed, so the header
                ' style never points at a disposed font.
                Dim previousHeaderFont = _columnHeaderBoldFont
                _columnHeaderBoldFont = New Font(.Font, FontStyle.Bold)
                .ColumnHeadersDefaultCellStyle.Font = _columnHeaderBoldFont
                If previousHeaderFont IsNot Nothing Then previousHeaderFont.Dispose()
                .DefaultCellStyle.BackColor = Color.White
                .AlternatingRowsDefaultCellStyle.BackColor = If(UseAlternatingRowStyle, Color.FromArgb(250, 252, 255), Color.White)
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                .ColumnHeadersHeight = 34
                BuildCommonColumns()

                ' Document types not listed here get only the common columns, plus the expiry
                ' columns when enabled.
                Select Case DocumentMaster.docType
                    Case "IN", "SO", "QU", "RQU", "PO", "PINV", "SR", "CR", "DN", "PR", "GRN", "CAR_M", "CN"
                        BuildFinanceColumns()
                    Case "RPL"
                        BuildReplacementColumns()
                    Case "ST", "DM"
                        BuildInventoryColumns()
                End Select

            End With
            BuildExpiryColumns()
            SetColumnWidthsByPercent()

            ' This pass covers every column just built, so style rules apply whichever builders
            ' ran.
            For Each col As DataGridViewColumn In DataGridView1.Columns
                If Not UseAlternatingRowStyle Then
                    col.DefaultCellStyle.BackColor = Color.White
                End If

                ' A read-only column gets grey or white by UseReadOnlyColumnBackColor, overriding
                ' the white set just above.
                If col.ReadOnly Then
                    col.DefaultCellStyle.BackColor = If(UseReadOnlyColumnBackColor, Color.LightGray, Color.White)
                    col.DefaultCellStyle.ForeColor = Color.Black
                End If


                ' Other columns use Programmatic sorting, so a header click does not sort by
                ' itself and is left to DataGridView1_ColumnHeaderMouseClick; button and combo
                ' columns cannot be sorted.
                If TypeOf col Is DataGridViewButtonColumn OrElse
   TypeOf col Is DataGridViewComboBoxColumn Then
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                Else
                    col.SortMode = DataGridViewColumnSortMode.Programmatic
                End If

            Next


        Catch ex As Exception
            MsgBox("BuildItemsColumns failed.{0}", Environment.NewLine & ex.Message, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            DataGridView1.Enabled = True
            DataGridView1.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Sorts by the clicked column's bound property. The first click on a property sorts ascending,
    ''' and each later click flips the direction stored in _sortDir; for example Qty goes ascending,
    ''' then descending, then ascending again.
    ''' </summary>
    Private Sub DataGridView1_ColumnHeaderMouseClick(
    sender As Object,
    e As DataGridViewCellMouseEventArgs
) Handles DataGridView1.ColumnHeaderMouseClick

        Try
            If IsInDesigner OrElse e.ColumnIndex < 0 Then Exit Sub

            Dim col = DataGridView1.Columns(e.ColumnIndex)
            Dim prop = col.DataPropertyName

            ' Columns without a bound property, such as the note button, cannot be sorted.
            If String.IsNullOrWhiteSpace(prop) Then Exit Sub

            Dim bs = TryCast(DataGridView1.DataSource, BindingSource)
            If bs Is Nothing Then Exit Sub

            Dim list = TryCast(bs.DataSource, List(Of BillTransaction))
            ' Sorting is skipped when the source is not a BillTransaction list or has fewer than
            ' two lines.
            If list Is Nothing OrElse list.Count <= 1 Then Exit Sub

            Dim asc As Boolean = True
            If _sortDir.ContainsKey(prop) Then
                asc = Not _sortDir(prop)
            End If
            _sortDir(prop) = asc


            Dim sorted As List(Of BillTransaction)
            If asc Then
                ' Reads the property by name through reflection, so the key is the column's
                ' DataPropertyName and can be of any comparable type.
                sorted = list.OrderBy(Function(p) p.GetType().
            GetProperty(prop).
            GetValue(p, Nothing)).ToList()
            Else
                sorted = list.OrderByDescending(Function(p) p.GetType().
                GetProperty(prop).
                GetValue(p, Nothing)).ToList()
            End If

            ' The sorted lines are written back into the same list, so the BindingSource keeps
            ' pointing at DocumentMaster.items, which now holds the new order.
            list.Clear()
            list.AddRange(sorted)
            ' The list was changed directly, not through the BindingSource, so the binding is
            ' reset to make the grid show the new order.
            bs.ResetBindings(False)

            ' In Programmatic mode the grid draws no sort arrow by itself, so the glyph is set
            ' here.
            col.HeaderCell.SortGlyphDirection =
            If(asc, System.Windows.Forms.SortOrder.Ascending, System.Windows.Forms.SortOrder.Descending)

        Catch ex As Exception
            MsgBox("Grid sort failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the columns every document type shows: barcode, item name and quantity.
    ''' </summary>
    Private Sub BuildCommonColumns()
        With DataGridView1
            .Columns.Add(New DataGridViewTextBoxColumn With {
            .Name = "barcode",
            .DataPropertyName = "Barcode",
            .HeaderText = "Barcode"
        })


            ' The name column's Name and property both follow the language, and
            ' SetColumnWidthsByPercent finds the item-name column by that Name.
            Dim transactionNameProperty As String =
                If(Selected_language = LanriDex.LanriDex.Language.English,
                   "TransactionEnName",
                   "TransactionArName")

            With .Columns
                .Add(New DataGridViewTextBoxColumn With {
                .Name = transactionNameProperty,
                .DataPropertyName = transactionNameProperty,
                .HeaderText = If(Selected_language = LanriDex.LanriDex.Language.English,
                                 "Name",
                                 "اسم الصنف"),
                .ReadOnly = True,
                .DefaultCellStyle = New DataGridViewCellStyle() With {
                    .WrapMode = DataGridViewTriState.True
                }
            })
            End With

            ' Quantity is typed as Decimal and shown with three decimals (N3).
            .Columns.Add(New DataGridViewTextBoxColumn With {
            .Name = "qty",
            .DataPropertyName = "Qty",
            .HeaderText = "Qty",
            .ValueType = GetType(Decimal),
            .DefaultCellStyle = New DataGridViewCellStyle() With {
                .Alignment = DataGridViewContentAlignment.MiddleRight,
                .Format = "N3"
            }
        })
        End With

    End Sub


    ''' <summary>
    ''' Adds the note button, price, discount, VAT, net and tax-selection columns for sales,
    ''' purchase, quote and return type documents.
    ''' </summary>
    Private Sub BuildFinanceColumns()
        With DataGridView1

            ' The button shows the same pencil text on every row and is not bound to any property.
            .Columns.Add(New DataGridViewButtonColumn With {
                .Name = "btnEditNote",
                .HeaderText = If(Selected_language = LanriDex.LanriDex.Language.English, "Note", "ملاحظة"),
                .Text = "✎",
                .UseColumnTextForButtonValue = True,
                .Width = 40,
                .DefaultCellStyle = New DataGridViewCellStyle() With {
                    .Alignment = DataGridViewContentAlignment.MiddleCenter
                }
            })

            ' The currency format string is copied into each cell style when the column is built,
            ' so a later format change shows only after the columns are rebuilt.
            .Columns.Add(New DataGridViewTextBoxColumn With {
        .Name = "unitPrice",
        .DataPropertyName = "UnitPrice",
        .HeaderText = "Price",
        .ValueType = GetType(Decimal),
        .DefaultCellStyle = New DataGridViewCellStyle With {
        .Format = EffectiveCurrencyFormat(),
            .Alignment = DataGridViewContentAlignment.MiddleRight
        }
    })

            .Columns.Add(New DataGridViewTextBoxColumn With {
        .Name = "discount",
        .DataPropertyName = "Discount",
        .HeaderText = "Discount",
        .ValueType = GetType(Decimal),
        .DefaultCellStyle = New DataGridViewCellStyle With {
         .Format = EffectiveCurrencyFormat(),
            .Alignment = DataGridViewContentAlignment.MiddleRight
        }
    })

            .Columns.Add(New DataGridViewTextBoxColumn With {
        .Name = "vatAmt",
        .DataPropertyName = "VatAmt",
        .HeaderText = "VAT",
        .ReadOnly = True,
        .DefaultCellStyle = New DataGridViewCellStyle With {
         .Format = EffectiveCurrencyFormat(),
            .Alignment = DataGridViewContentAlignment.MiddleRight
        }
    })

            .Columns.Add(New DataGridViewTextBoxColumn With {
        .Name = "netPrice",
        .DataPropertyName = "NetPrice",
        .HeaderText = "Net",
        .DefaultCellStyle = New DataGridViewCellStyle With {
        .Format = EffectiveCurrencyFormat(),
            .Alignment = DataGridViewContentAlignment.MiddleRight
        }
    })

            ' The tax combo uses the same shared header list as the toolbar combo. Each line's
            ' TaxHeaderId is matched against the headers' Id, and the English or Arabic name is
            ' shown.
            If LanriDex.LanriDex.SysTaxHeaders IsNot Nothing Then
                With .Columns
                    Dim taxCol As New DataGridViewComboBoxColumn With {
                    .Name = "taxHeader",
                    .HeaderText = If(Selected_language = LanriDex.LanriDex.Language.English, "Tax", "الضريبة"),
                    .DataPropertyName = "TaxHeaderId",
                    .DataSource = LanriDex.LanriDex.SysTaxHeaders,
                    .ValueMember = "Id",
                    .DisplayMember = If(Selected_language = LanriDex.LanriDex.Language.English, "EnName", "ArName"),
                    .FlatStyle = FlatStyle.Flat,
                    .DisplayStyle = DataGridViewComboBoxDisplayStyle.DropDownButton
                }
                    .Add(taxCol)

                End With
            End If

        End With
    End Sub

    ''' <summary>
    ''' Replacement documents show cost instead of price: the same UnitPrice and NetPrice
    ''' properties, with cost labels, and net is read-only here while it is editable in
    ''' BuildFinanceColumns.
    ''' </summary>
    Private Sub BuildReplacementColumns()
        With DataGridView1
            .Columns.Add(New DataGridViewButtonColumn With {
                .Name = "btnEditNote",
                .HeaderText = If(Selected_language = LanriDex.LanriDex.Language.English, "Note", "ملاحظة"),
                .Text = "✎",
                .UseColumnTextForButtonValue = True,
                .Width = 40,
                .DefaultCellStyle = New DataGridViewCellStyle() With {
                    .Alignment = DataGridViewContentAlignment.MiddleCenter
                }
            })


            With .Columns
                .Add(New DataGridViewTextBoxColumn With {
                    .Name = "unitPrice",
                    .DataPropertyName = "UnitPrice",
                    .HeaderText = If(Selected_language = LanriDex.LanriDex.Language.English, "Unit Cost", "تكلفة الوحدة"),
                    .ValueType = GetType(Decimal),
                    .DefaultCellStyle = New DataGridViewCellStyle With {
                        .Format = EffectiveCurrencyFormat(),
                        .Alignment = DataGridViewContentAlignment.MiddleRight
                    }
                })

                .Add(New DataGridViewTextBoxColumn With {
                    .Name = "netPrice",
                    .DataPropertyName = "NetPrice",
                    .HeaderText = If(Selected_language = LanriDex.LanriDex.Language.English, "Total Cost", "إجمالي التكلفة"),
                    .ReadOnly = True,
                    .DefaultCellStyle = New DataGridViewCellStyle With {
                        .Format = EffectiveCurrencyFormat(),
                        .Alignment = DataGridViewContentAlignment.MiddleRight
                    }
                })
            End With
        End With
    End Sub

    ''' <summary>
    ''' Adds the batch, production and expiry columns when either expiry flag is set;
    ''' HideBatchDateColumns only hides them, so they stay bound.
    ''' </summary>
    Private Sub BuildExpiryColumns()
        If Not (salesexpireiteminfo Or purchaseexpireiteminfo) Then
            Return
        End If

        With DataGridView1
            .Columns.Add(New DataGridViewTextBoxColumn With {
                .Name = "batchRef",
                .DataPropertyName = "BatchRef",
                .HeaderText = "Batch",
                .Visible = Not HideBatchDateColumns
            })


            .Columns.Add(New DataGridViewTextBoxColumn With {
                .Name = "proDate",
                .DataPropertyName = "ProDate",
                .HeaderText = "Prod Date",
                .Visible = Not HideBatchDateColumns,
                .ValueType = GetType(Date),
                .DefaultCellStyle = New DataGridViewCellStyle With {
                    .Format = "dd-MMM-yyyy"
                }
            })

            .Columns.Add(New DataGridViewTextBoxColumn With {
                .Name = "expDate",
                .DataPropertyName = "ExpDate",
                .HeaderText = "Exp Date",
                .Visible = Not HideBatchDateColumns,
                .ValueType = GetType(Date),
                .DefaultCellStyle = New DataGridViewCellStyle With {
                    .Format = "dd-MMM-yyyy"
                }
            })


        End With
    End Sub


    Private Sub BuildInventoryColumns()

    End Sub

    ''' <summary>
    ''' Gives each visible column a share of the usable width, never below its minimum, then gives
    ''' the item-name column what is left.
    ''' </summary>
    Private Sub SetColumnWidthsByPercent()

        If IsInDesigner OrElse DataGridView1.Columns.Count = 0 Then Exit Sub

        ' Usable width is the client width minus the row headers and 4 pixels; for example 1000 −
        ' 36 − 4 = 960.
        Dim availableWidth = DataGridView1.ClientSize.Width - DataGridView1.RowHeadersWidth - 4
        If availableWidth <= 0 Then Exit Sub


        Dim widthByName As New System.Collections.Generic.Dictionary(Of String, Double)(System.StringComparer.OrdinalIgnoreCase) From {
        {"barcode", 0.1},
        {"transactionenname", 0.25},
        {"transactionarname", 0.25},
        {"btneditnote", 0.04},
        {"qty", 0.06},
        {"unitprice", 0.08},
        {"discount", 0.07},
        {"vatamt", 0.06},
        {"netprice", 0.08},
        {"taxheader", 0.09},
        {"batchref", 0.06},
        {"prodate", 0.08},
        {"expdate", 0.08}
    }

        Dim visibleColumns As New List(Of DataGridViewColumn)()
        For Each col As DataGridViewColumn In DataGridView1.Columns
            If col.Visible Then visibleColumns.Add(col)
        Next

        If visibleColumns.Count = 0 Then Exit Sub


        Dim itemNameColumnName As String = If(
                Selected_language = LanriDex.LanriDex.Language.English,
                "transactionenname",
                "transactionarname")

        Dim itemNameColumn As DataGridViewColumn = Nothing
        Dim usedWidth As Integer = 0


        DataGridView1.SuspendLayout()
        ' Each MinimumWidth is set before the width, and Math.Max keeps a share from going below
        ' it. On 960 pixels, barcode gets 96 and qty 58 (960 × 0.06 = 57.6).
        For Each col In visibleColumns
            Dim minW = GetGridColumnMinimumWidth(col.Name)
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            col.MinimumWidth = minW

            ' The current language's name column is only noted here; its width is decided after
            ' every other column has taken its share.
            If String.Equals(col.Name, itemNameColumnName, StringComparison.OrdinalIgnoreCase) Then
                itemNameColumn = col
                ' handle sizing later after others are set
            ElseIf widthByName.TryGetValue(col.Name, Nothing) Then
                Dim pct As Double
                widthByName.TryGetValue(col.Name, pct)
                col.Width = Math.Max(minW, CInt(availableWidth * pct))
                usedWidth += col.Width
            Else
                ' unknown column: give its min width and count it
                col.Width = minW
                usedWidth += col.Width
            End If
        Next


        If itemNameColumn IsNot Nothing Then
            ' For an English finance document on 960 pixels with small minimums, the other eight
            ' columns use 557, so the name column gets 960 − 557 − 6 = 397.
            Dim remaining = availableWidth - usedWidth - 6
            Dim minW = GetGridColumnMinimumWidth(itemNameColumn.Name)
            itemNameColumn.MinimumWidth = minW

            ' When enough width is left, the name column is set to Fill so it takes the spare
            ' width; otherwise it is held at its minimum, and the grid's horizontal scroll bar
            ' covers any overflow.
            If remaining >= minW Then

                itemNameColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                itemNameColumn.Width = remaining
            Else

                itemNameColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                itemNameColumn.Width = minW
            End If
        End If
        DataGridView1.ResumeLayout()
    End Sub

End Class
