' Builds the T-SQL text that reloads a saved document into the transactions control. It returns
' one batch string of several SELECT statements, and each statement comes back as its own result
' set when run. GetFillQuery picks the line table from the document type code and joins each line
' to SC_MAST for stock type and the batch-forcing flag. It also attaches per-line batch, expiry
' and production lookups from the batch tables. Serial numbers, optical records and, for jewellery
' businesses, specification rows follow as further statements keyed on the same escaped doc_ref.
' Result sets come back in the order the statements are appended, so that order decides which set
' holds lines, serials and extras.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports LanriDex.LanriDex


Partial Public Class UsrDocumentTransactions
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Returns the batch for document _doc_ref of type _doc_type, and tbl_header, when given, names
    ''' a header table to read first. A type code not listed in the Select Case yields Nothing even
    ''' when a header table was supplied, because the Case Else return discards the header statement
    ''' already built.
    ''' </summary>
    Public Function GetFillQuery(_doc_ref As String, _doc_type As String, tbl_header As String) As String
        ' Starts as Nothing, and VB string concatenation treats Nothing as an empty string, so the
        ' first &= simply yields its right-hand text.
        Dim _query As String

        ' Table names that the SQ case splices into its statement text, so one template names the
        ' detail table and its serial table through variables instead of literals.
        Dim parent_table As String ' parent
        Dim child_table As String '  parent_detial

        ' Doubles each single quote so the reference can sit inside the '...' literals used
        ' throughout. For example, AB'7 becomes AB''7, which SQL Server reads back as AB'7.
        _doc_ref = Replace(_doc_ref, "'", "''")

        ' When a header table is named, its rows become the first result set and every later set
        ' moves back one position. With Nothing, the batch starts directly with the detail lines.
        ' The header is matched on doc_ref alone.
        If Not IsNothing(tbl_header) Then
            _query &= " select * from " & tbl_header & " where doc_ref ='" & _doc_ref & "';"
        End If

        ' Each case appends the detail-line SELECT first, then the serial SELECT, then any extras,
        ' so within one type code the result-set order is fixed.
        Select Case _doc_type
            ' DT and BS read SO_DT_DETAIL with the same column list and statement order. DT builds
            ' it in separate appends, BS in one concatenation.
            Case "DT"


                ' id 0, isnew false and serv 0 are constants, not stored values, and
                ' force_batch_ref falls back to 0 when SC_MAST has no flag. Net_Price takes VAT
                ' off the local total: LOC_TOT_AMT 115 with vat_amt 15 gives Net_Price 100. When
                ' vat_amt is NULL the subtraction yields NULL, although the vat_amt column itself
                ' reads 0 through isnull.
                _query &= "SELECT   SO_DT_DETAIL.taxHeaderID,SO_DT_DETAIL.taxPercentage,SO_DT_DETAIL.taxList,SO_DT_DETAIL.taxValues,SO_DT_DETAIL.vatCategory,  SO_DT_DETAIL.from_doc_ref, 0 as id,  SO_DT_DETAIL.barcode, SO_DT_DETAIL.TRN, SO_DT_DETAIL.DOC_REF, SO_DT_DETAIL.LINE_TYPE, SO_DT_DETAIL.LOCN_CODE, SO_DT_DETAIL.ITEM_CODE, SO_DT_DETAIL.ITEM_DESCR AS Name,                           SO_DT_DETAIL.comment ,SO_DT_DETAIL.ITEM_QTY AS QTY, SO_DT_DETAIL.ITEM_UNIT AS Unit, SO_DT_DETAIL.ITEM_FACTOR AS Factor, SO_DT_DETAIL.ITEM_PRICE_FOR AS Price,SO_DT_DETAIL.local_price,                           SO_DT_DETAIL.DISC_PERC, SO_DT_DETAIL.FOR_TOT_AMT, ((SO_DT_DETAIL.LOC_TOT_AMT) - (SO_DT_DETAIL.vat_amt)) As Net_Price,isnull( SO_DT_DETAIL.vat_amt,0) as vat_amt, CONVERT(bit, 0) AS isnew,SO_DT_DETAIL.total_line_discount AS Discount,SO_DT_DETAIL.LOC_TOT_AMT As Total, SC_MAST_2.Stock_type,  0 As serv, SO_DT_DETAIL.item_cost ,isnull(SC_MAST_2.force_batch_ref,0) As force_batch_ref , SO_DT_DETAIL.from_trn "

                ' Each batch column is a scalar subquery matching the line's trn to tranid within
                ' the same doc_ref and doc_type, so it expects at most one batch transaction per
                ' line. SQL Server raises an error if several rows match and yields NULL when none
                ' does. Expiry and production dates come from sc_batch_item_master via that
                ' batch_ref, taking top(1). AvailableQty is a typed decimal(18,2) zero rather than
                ' a stock figure.
                _query &= " , (Select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=SO_DT_DETAIL.trn And SO_DT_DETAIL.doc_ref=sc_batch_item_trans.doc_ref And sc_batch_item_trans.doc_type='" & _doc_type & "')   as batch_ref , " &
              " (select top(1) expire_date from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
       " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=SO_DT_DETAIL.trn and SO_DT_DETAIL.doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as expire_date," &
         " (select top(1) production_date from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
      " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=SO_DT_DETAIL.trn and SO_DT_DETAIL.doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as production_date ,convert(decimal(18,2),0.00) as AvailableQty "


                ' The INNER JOIN drops any line whose ITEM_CODE has no SC_MAST row. Lines come
                ' back in ascending stampdatetime order.
                _query &= " FROM            SO_DT_DETAIL INNER JOIN                          SC_MAST AS SC_MAST_2 ON SO_DT_DETAIL.ITEM_CODE = SC_MAST_2.code   where doc_ref='" & _doc_ref &
                    "' order by SO_DT_DETAIL.stampdatetime ;"

                ' Serial numbers for the document, each flagged Select = 1 and given the status of
                ' the first matching sc_serial row, or NULL if none matches. tr_trn is aliased to
                ' trn, the same column name the line set uses.
                _query &= " select item_code,convert(bit,1) as [Select] ,code,(select top(1) status from sc_serial where sc_serial.code=so_in_serials.code and sc_serial.item_code=so_in_serials.item_Code ) as status,tr_trn as trn,doc_ref from so_in_serials where doc_ref='" & _doc_ref & "' "

                ' Optical records are matched on doc_ref only here, whereas GRN, IN and CAR_M also
                ' filter on doc_type.
                _query &= " ; select * from sc_optical_tran where doc_ref='" & _doc_ref & "'  ; "

            ' Sales orders and quotations share SO_SO_DETAIL and one statement layout. The
            ' doc_type value inside the batch subqueries keeps SO batch transactions apart from QU
            ' ones.
            Case "SO", "QU"

                ' Same column list and constants as DT, read from SO_SO_DETAIL, ending with
                ' from_trn.
                _query &= "SELECT    SO_SO_DETAIL.taxHeaderID,SO_SO_DETAIL.taxPercentage,SO_SO_DETAIL.taxList,SO_SO_DETAIL.taxValues,SO_SO_DETAIL.vatCategory, SO_SO_DETAIL.from_doc_ref, 0 as id,  SO_SO_DETAIL.barcode, SO_SO_DETAIL.TRN, SO_SO_DETAIL.DOC_REF, SO_SO_DETAIL.LINE_TYPE, SO_SO_DETAIL.LOCN_CODE, SO_SO_DETAIL.ITEM_CODE, SO_SO_DETAIL.ITEM_DESCR AS Name,                           SO_SO_DETAIL.comment ,SO_SO_DETAIL.ITEM_QTY AS QTY, SO_SO_DETAIL.ITEM_UNIT AS Unit, SO_SO_DETAIL.ITEM_FACTOR AS Factor, SO_SO_DETAIL.ITEM_PRICE_FOR AS Price,SO_SO_DETAIL.local_price,                           SO_SO_DETAIL.DISC_PERC, SO_SO_DETAIL.FOR_TOT_AMT, ((SO_SO_DETAIL.LOC_TOT_AMT) - (SO_SO_DETAIL.vat_amt)) As Net_Price,isnull( SO_SO_DETAIL.vat_amt,0) as vat_amt, CONVERT(bit, 0) AS isnew,SO_SO_DETAIL.total_line_discount AS Discount,SO_SO_DETAIL.LOC_TOT_AMT As Total, SC_MAST_2.Stock_type, 0 As serv, SO_SO_DETAIL.item_cost ,isnull(SC_MAST_2.force_batch_ref,0) As force_batch_ref , SO_SO_DETAIL.from_trn "

                ' Expiry and production dates again go through sc_batch_item_master, using the
                ' batch_ref found for this line and doc_type.
                _query &= " , (Select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=SO_SO_DETAIL.trn And SO_SO_DETAIL.doc_ref=sc_batch_item_trans.doc_ref And sc_batch_item_trans.doc_type='" & _doc_type & "')   as batch_ref , " &
                 " (select top(1) expire_date from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
          " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=SO_SO_DETAIL.trn and SO_SO_DETAIL.doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as expire_date , " &
              " (select top(1) production_date from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
          " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=SO_SO_DETAIL.trn and SO_SO_DETAIL.doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as production_date ,convert(decimal(18,2),0.00) as AvailableQty "
                _query &= " FROM   SO_SO_DETAIL INNER JOIN  SC_MAST AS SC_MAST_2 ON SO_SO_DETAIL.ITEM_CODE = SC_MAST_2.code   where doc_ref='" & _doc_ref & "' order by SO_SO_DETAIL.stampdatetime ;"
                _query &= ";select item_code,convert(bit,1) as [Select] ,code,(select top(1) status from sc_serial where sc_serial.code=so_in_serials.code and sc_serial.item_code=so_in_serials.item_Code ) as status,tr_trn as trn,doc_ref from so_in_serials where doc_ref='" & _doc_ref & "' "
                ' The optical set here matches on doc_ref alone, like DT.
                _query &= ";select * from sc_optical_tran where doc_ref='" & _doc_ref & "'  ; "

                ' Jewellery businesses get one more result set: specification rows whose
                ' grn_doc_ref equals this document, each tagged old = 1. For other business types
                ' the batch ends at the optical set, so the count of result sets depends on
                ' Code.Business_type as well as the type code.
                If Code.Business_type = BusinessType.Jewellery Then
                    _query &= "select *, 1 as  old from sc_jewelery_specifications where grn_doc_ref='" & _doc_ref & "';"
                End If

            ' GRN reads po_grn_detail and is one of the cases that also returns lineRounding.
            Case "GRN" ' po grn
                parent_table = "po_grn_detail"
                child_table = "po_grn_serials"


                ' Same constant columns and Net_Price rule as the sales cases, with from_trn at
                ' the end of this part.
                _query &= "SELECT     po_grn_detail.taxHeaderID,po_grn_detail.taxPercentage,po_grn_detail.taxList,po_grn_detail.taxValues,po_grn_detail.vatCategory,  po_grn_detail.from_doc_ref, 0 as id,  po_grn_detail.barcode, po_grn_detail.TRN, po_grn_detail.DOC_REF, po_grn_detail.LINE_TYPE, po_grn_detail.LOCN_CODE, po_grn_detail.ITEM_CODE, po_grn_detail.ITEM_DESCR AS Name,                           po_grn_detail.comment ,po_grn_detail.ITEM_QTY AS QTY, po_grn_detail.ITEM_UNIT AS Unit, po_grn_detail.ITEM_FACTOR AS Factor, po_grn_detail.ITEM_PRICE_FOR AS Price,po_grn_detail.local_price,                           po_grn_detail.DISC_PERC, po_grn_detail.FOR_TOT_AMT, ((po_grn_detail.LOC_TOT_AMT) - (po_grn_detail.vat_amt)) As Net_Price,isnull( po_grn_detail.vat_amt,0) as vat_amt, CONVERT(bit, 0) AS isnew,po_grn_detail.total_line_discount AS Discount,po_grn_detail.LOC_TOT_AMT As Total, SC_MAST_2.Stock_type,  0 As serv, po_grn_detail.item_cost ,isnull(SC_MAST_2.force_batch_ref,0) As force_batch_ref , po_grn_detail.from_trn "

                ' Expiry and production dates are read straight from the batch transaction row,
                ' its product_date column aliased as production_date, so sc_batch_item_master is
                ' not consulted. lineRounding is appended after AvailableQty.
                _query &= " , (Select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=po_grn_detail.trn And po_grn_detail.doc_ref=sc_batch_item_trans.doc_ref And sc_batch_item_trans.doc_type='" & _doc_type & "')   as batch_ref , " &
              " (Select expire_date from sc_batch_item_trans where sc_batch_item_trans.tranid=po_grn_detail.trn And po_grn_detail.doc_ref=sc_batch_item_trans.doc_ref And sc_batch_item_trans.doc_type='" & _doc_type & "') as expire_date, " &
                  " (Select product_date from sc_batch_item_trans where sc_batch_item_trans.tranid=po_grn_detail.trn And po_grn_detail.doc_ref=sc_batch_item_trans.doc_ref And sc_batch_item_trans.doc_type='" & _doc_type & "') as production_date ,convert(decimal(18,2),0.00) as AvailableQty, po_grn_detail.lineRounding"

                _query &= " FROM    po_grn_detail INNER JOIN  SC_MAST AS SC_MAST_2 ON po_grn_detail.ITEM_CODE = SC_MAST_2.code   where doc_ref='" & _doc_ref & "' order by po_grn_detail.stampdatetime ;"
                ' Receipt serials come from po_grn_serials, with the same sc_serial status lookup
                ' as the sales serial sets.
                _query &= ";select item_code,convert(bit,1) as [Select] ,code,(select top(1) status from sc_serial where sc_serial.code=po_grn_serials.code and sc_serial.item_code=po_grn_serials.item_Code ) as status,tr_trn as trn,doc_ref from po_grn_serials where doc_ref='" & _doc_ref & "' "


                ' Optical rows are limited to this doc_type as well as this doc_ref.
                _query &= ";select * from sc_optical_tran where doc_ref='" & _doc_ref & "'  and doc_type='" & _doc_type & "' ; "

                ' Same jewellery specification set as SO and QU, appended after the optical
                ' statement.
                If Code.Business_type = BusinessType.Jewellery Then
                    _query &= "select *, 1 as  old from sc_jewelery_specifications where grn_doc_ref='" & _doc_ref & "';"
                End If

            ' Same statement as DT over SO_DT_DETAIL. Doc_type BS restricts the batch lookups to
            ' BS batch transactions, so a BS line never picks up a DT batch.
            Case "BS" 'baking slips
                _query &= "SELECT   SO_DT_DETAIL.taxHeaderID,SO_DT_DETAIL.taxPercentage,SO_DT_DETAIL.taxList,SO_DT_DETAIL.taxValues,SO_DT_DETAIL.vatCategory,  SO_DT_DETAIL.from_doc_ref, 0 as id,  SO_DT_DETAIL.barcode, SO_DT_DETAIL.TRN, SO_DT_DETAIL.DOC_REF, SO_DT_DETAIL.LINE_TYPE, SO_DT_DETAIL.LOCN_CODE, SO_DT_DETAIL.ITEM_CODE, SO_DT_DETAIL.ITEM_DESCR AS Name,                           SO_DT_DETAIL.comment ,SO_DT_DETAIL.ITEM_QTY AS QTY, SO_DT_DETAIL.ITEM_UNIT AS Unit, SO_DT_DETAIL.ITEM_FACTOR AS Factor, SO_DT_DETAIL.ITEM_PRICE_FOR AS Price,SO_DT_DETAIL.local_price,                           SO_DT_DETAIL.DISC_PERC, SO_DT_DETAIL.FOR_TOT_AMT, ((SO_DT_DETAIL.LOC_TOT_AMT) - (SO_DT_DETAIL.vat_amt)) As Net_Price,isnull( SO_DT_DETAIL.vat_amt,0) as vat_amt, CONVERT(bit, 0) AS isnew,SO_DT_DETAIL.total_line_discount AS Discount,SO_DT_DETAIL.LOC_TOT_AMT As Total, SC_MAST_2.Stock_type,  0 As serv, SO_DT_DETAIL.item_cost ,isnull(SC_MAST_2.force_batch_ref,0) As force_batch_ref , SO_DT_DETAIL.from_trn  , (Select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=SO_DT_DETAIL.trn And SO_DT_DETAIL.doc_ref=sc_batch_item_trans.doc_ref And sc_batch_item_trans.doc_type='" & _doc_type & "')   as batch_ref , " &
        " (select top(1) expire_date from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
      " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=SO_DT_DETAIL.trn and SO_DT_DETAIL.doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as expire_date, " &
        " (select top(1) production_date from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
      " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=SO_DT_DETAIL.trn and SO_DT_DETAIL.doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as production_date ,convert(decimal(18,2),0.00) as AvailableQty " &
      " FROM            SO_DT_DETAIL INNER JOIN                          SC_MAST AS SC_MAST_2 ON SO_DT_DETAIL.ITEM_CODE = SC_MAST_2.code   where doc_ref='" & _doc_ref & "' order by SO_DT_DETAIL.stampdatetime ;"

                ' Serials come from so_in_serials, matched by doc_ref only.
                _query &= " select item_code,convert(bit,1) as [Select] ,code,(select top(1) status from sc_serial where sc_serial.code=so_in_serials.code and sc_serial.item_code=so_in_serials.item_Code ) as status,tr_trn as trn,doc_ref from so_in_serials where doc_ref='" & _doc_ref & "' "

                _query &= " ; select * from sc_optical_tran where doc_ref='" & _doc_ref & "'  ; "

            ' PR lines come from PO_PR_DETAIL. Unlike GRN, they take batch dates from
            ' sc_batch_item_master, but they read serials from po_grn_serials just as GRN does.
            Case "PR"

                _query &= "SELECT    PO_PR_DETAIL.taxHeaderID,PO_PR_DETAIL.taxPercentage,PO_PR_DETAIL.taxList,PO_PR_DETAIL.taxValues,PO_PR_DETAIL.vatCategory,   PO_PR_DETAIL.from_doc_ref, 0 as id,  PO_PR_DETAIL.barcode, PO_PR_DETAIL.TRN, PO_PR_DETAIL.DOC_REF, PO_PR_DETAIL.LINE_TYPE, PO_PR_DETAIL.LOCN_CODE, PO_PR_DETAIL.ITEM_CODE, PO_PR_DETAIL.ITEM_DESCR AS Name,                           PO_PR_DETAIL.comment ,PO_PR_DETAIL.ITEM_QTY AS QTY, PO_PR_DETAIL.ITEM_UNIT AS Unit, PO_PR_DETAIL.ITEM_FACTOR AS Factor, PO_PR_DETAIL.ITEM_PRICE_FOR AS Price,PO_PR_DETAIL.local_price,                           PO_PR_DETAIL.DISC_PERC, PO_PR_DETAIL.FOR_TOT_AMT, ((PO_PR_DETAIL.LOC_TOT_AMT) - (PO_PR_DETAIL.vat_amt)) As Net_Price,isnull( PO_PR_DETAIL.vat_amt,0) as vat_amt, CONVERT(bit, 0) AS isnew,PO_PR_DETAIL.total_line_discount AS Discount,PO_PR_DETAIL.LOC_TOT_AMT As Total, SC_MAST_2.Stock_type,  0 As serv, PO_PR_DETAIL.item_cost ,isnull(SC_MAST_2.force_batch_ref,0) As force_batch_ref , PO_PR_DETAIL.from_trn "

                ' The batch lookups use doc_type PR, and lineRounding follows AvailableQty.
                _query &= " , (Select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=PO_PR_DETAIL.trn And PO_PR_DETAIL.doc_ref=sc_batch_item_trans.doc_ref And sc_batch_item_trans.doc_type='" & _doc_type & "')   as batch_ref , " &
              " (select top(1) expire_date from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
       " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=PO_PR_DETAIL.trn and PO_PR_DETAIL.doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as expire_date, " &
              " (select top(1) production_date from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
       " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=PO_PR_DETAIL.trn and PO_PR_DETAIL.doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as production_date ,convert(decimal(18,2),0.00) as AvailableQty,PO_PR_DETAIL.lineRounding "


                ' Lines are ordered by stampdatetime, like the other detail tables that carry it.
                _query &= " FROM   PO_PR_DETAIL INNER JOIN  SC_MAST AS SC_MAST_2 ON PO_PR_DETAIL.ITEM_CODE = SC_MAST_2.code   where doc_ref='" & _doc_ref & "' order by PO_PR_DETAIL.stampdatetime ;"

                ' The serial set for PR is read from po_grn_serials.
                _query &= ";select item_code,convert(bit,1) as [Select] ,code,(select top(1) status from sc_serial where sc_serial.code=po_grn_serials.code and sc_serial.item_code=po_grn_serials.item_Code ) as status,tr_trn as trn,doc_ref from po_grn_serials where doc_ref='" & _doc_ref & "' "


                ' The optical set for PR matches on doc_ref alone.
                _query &= ";select * from sc_optical_tran where doc_ref='" & _doc_ref & "'  ; "

                ' Same jewellery specification set as GRN.
                If Code.Business_type = BusinessType.Jewellery Then
                    _query &= "select *, 1 as  old from sc_jewelery_specifications where grn_doc_ref='" & _doc_ref & "';"
                End If



            ' LT reads stock transaction lines from SC_TRLN, whose column names are aliased to the
            ' ones other cases produce, such as ITEM as Item_Code and item_name as Name. Price,
            ' FOR_TOT_AMT and Net_Price all carry UNIT_COST, while Discount and Vat_Amt are fixed
            ' at 0 and LINE_TYPE is empty. A line with UNIT_COST 4 and item_tot 12 shows Price 4,
            ' Net_Price 4 and Total 12.
            Case "LT" 'PICK USING
                _query &= "SELECT  SC_TRLN.taxHeaderID,SC_TRLN.taxPercentage,SC_TRLN.taxList,SC_TRLN.taxValues,SC_TRLN.vatCategory, '' as LINE_TYPE, 0 as id,  SC_TRLN.barcode,  SC_TRLN.TRN, SC_TRLN.DOC_REF, SC_TRLN.ITEM AS Item_Code, SC_TRLN.item_name AS Name,SC_TRLN.comment, SC_TRLN.QTY, SC_TRLN.UNIT AS Unit, SC_TRLN.FACTOR AS Factor, SC_TRLN.UNIT_COST AS Price, 0 AS Discount, SC_TRLN.UNIT_COST AS FOR_TOT_AMT, SC_TRLN.UNIT_COST AS Net_Price, CONVERT(bit, 0) AS isnew, SC_TRLN.item_tot AS Total,  0 AS Vat_Amt, SC_MAST_2.Stock_type,  0 AS serv, isnull(SC_MAST_2.force_batch_ref,0) as force_batch_ref ,"
                ' Batch columns follow the same scalar-subquery pattern, keyed on SC_TRLN.trn and
                ' doc_type LT.
                _query &= " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=SC_TRLN.trn and SC_TRLN.doc_ref=sc_batch_item_trans.doc_ref and  sc_batch_item_trans.doc_type='" & _doc_type & "')   as batch_ref , " &
              " (select top(1) expire_date from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
       " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=SC_TRLN.trn and SC_TRLN.doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as expire_date, " &
              " (select top(1) production_date  from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
       " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=SC_TRLN.trn and SC_TRLN.doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as production_date ,convert(decimal(18,2),0.00) as AvailableQty "


                ' SC_TRLN lines are ordered by TRN rather than stampdatetime. LT ends after the
                ' serial set, with no optical or jewellery statement.
                _query &= " FROM            SC_TRLN INNER JOIN                          SC_MAST AS SC_MAST_2 ON SC_TRLN.ITEM = SC_MAST_2.code     where doc_ref='" & _doc_ref & "' order by SC_TRLN.TRN;"
                _query &= ";select item_code,convert(bit,1) as [Select] ,code,(select top(1) status from sc_serial where sc_serial.code=so_in_serials.code and sc_serial.item_code=so_in_serials.item_Code ) as status,tr_trn as trn,doc_ref from so_in_serials where doc_ref='" & _doc_ref & "';"

            ' DI mirrors LT over SC_TRLN, but its column list stops at production_date, so its
            ' line result set has no AvailableQty column.
            Case "DI" 'ADJUSMENT ITEMS

                ' Same constants as LT: Discount 0, Vat_Amt 0, and UNIT_COST repeated as Price,
                ' FOR_TOT_AMT and Net_Price.
                _query &= "SELECT  SC_TRLN.taxHeaderID,SC_TRLN.taxPercentage,SC_TRLN.taxList,SC_TRLN.taxValues,SC_TRLN.vatCategory, '' as LINE_TYPE, 0 as id,   SC_TRLN.barcode,  SC_TRLN.TRN, SC_TRLN.DOC_REF, SC_TRLN.ITEM AS Item_Code, SC_TRLN.item_name AS Name,SC_TRLN.comment, SC_TRLN.QTY, SC_TRLN.UNIT AS Unit, SC_TRLN.FACTOR AS Factor, " &
                          "                          SC_TRLN.UNIT_COST AS Price, 0 AS Discount, SC_TRLN.UNIT_COST AS FOR_TOT_AMT, SC_TRLN.UNIT_COST AS Net_Price, CONVERT(bit, 0) AS isnew, SC_TRLN.item_tot AS Total, " &
                         "                         0 AS Vat_Amt, SC_MAST_2.Stock_type,  0 AS serv, isnull(SC_MAST_2.force_batch_ref,0) as force_batch_ref "

                _query &= " , (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=SC_TRLN.trn and SC_TRLN.doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')   as batch_ref , " &
               " (select top(1) expire_date from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
        " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=SC_TRLN.trn and SC_TRLN.doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as expire_date, " &
               " (select top(1) production_date from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
        " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=SC_TRLN.trn and SC_TRLN.doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as production_date "

                ' Lines are ordered by TRN, as in LT.
                _query &= " FROM            SC_TRLN INNER JOIN                          SC_MAST AS SC_MAST_2 ON SC_TRLN.ITEM = SC_MAST_2.code        where doc_ref='" & _doc_ref & "' order by SC_TRLN.TRN ;"
                ' Serials come from so_in_serials, and no optical or jewellery statement follows.
                _query &= ";select item_code,convert(bit,1) as [Select] ,code,(select top(1) status from sc_serial where sc_serial.code=so_in_serials.code and sc_serial.item_code=so_in_serials.item_Code ) as status,tr_trn as trn,doc_ref from so_in_serials where doc_ref='" & _doc_ref & "';"
            ' SQ builds its statements from parent_table and child_table. The result has the SO
            ' shape, but is ordered by TRN, returns vat_amt as stored rather than through isnull,
            ' and has no from_doc_ref, from_trn or optical statement.
            Case "SQ" 'sales order
                parent_table = "SO_SO_DETAIL"
                child_table = "so_in_serials"

                ' Every parent_table reference expands to SO_SO_DETAIL, so parent_table &
                ' ".barcode" becomes SO_SO_DETAIL.barcode in the sent text.
                _query &= "SELECT  SO_SO_DETAIL.taxHeaderID,SO_SO_DETAIL.taxPercentage,SO_SO_DETAIL.taxList,SO_SO_DETAIL.taxValues,SO_SO_DETAIL.vatCategory, 0 As id,  " &
              parent_table & ".barcode, " & parent_table & ".TRN, " & parent_table & ".DOC_REF, " & parent_table & ".LINE_TYPE, " & parent_table & ".LOCN_CODE, " &
              parent_table & ".ITEM_CODE, " & parent_table & ".ITEM_DESCR As Name,                           " & parent_table & ".comment ," & parent_table & ".ITEM_QTY As QTY, " & parent_table & ".ITEM_UNIT As Unit, " & parent_table &
              ".ITEM_FACTOR As Factor, " & parent_table & ".ITEM_PRICE_FOR As Price," & parent_table & ".local_price, " & parent_table & ".total_line_discount As Discount,                           " & parent_table &
               ".DISC_PERC, " & parent_table & ".FOR_TOT_AMT, ((" & parent_table & ".LOC_TOT_AMT) - (" & parent_table & ".vat_amt)) As Net_Price, " & parent_table & ".vat_amt, CONVERT(bit, 0) As isnew,                           " & parent_table & ".LOC_TOT_AMT As Total, SC_MAST_2.Stock_type,  0 As serv, " & parent_table & ".item_cost ,isnull(SC_MAST_2.force_batch_ref,0) As force_batch_ref  "


                ' The batch subqueries are built from parent_table and use doc_type SQ, so SO
                ' batch transactions for the same lines are not picked up.
                _query &= " , (Select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=" & parent_table & ".trn And " & parent_table & ".doc_ref=sc_batch_item_trans.doc_ref And sc_batch_item_trans.doc_type='" & _doc_type & "')   as batch_ref , " &
              " (select top(1) expire_date from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
       " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=" & parent_table & ".trn and " & parent_table & ".doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as expire_date , " &
              " (select top(1) production_date from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
       " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=" & parent_table & ".trn and " & parent_table & ".doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as production_date,convert(decimal(18,2),0.00) as AvailableQty "


                ' TRN ordering instead of stampdatetime, with the same INNER JOIN to SC_MAST.
                _query &= " FROM            " & parent_table & " INNER JOIN                          SC_MAST AS SC_MAST_2 ON " & parent_table & ".ITEM_CODE = SC_MAST_2.code   where doc_ref='" & _doc_ref & "' order by " & parent_table & ".TRN ;"
                ' child_table expands to so_in_serials, so SQ serials share that table with the
                ' sales cases.
                _query &= ";select item_code,convert(bit,1) as [Select] ,code,(select top(1) status from sc_serial where sc_serial.code=" & child_table & ".code and sc_serial.item_code=" & child_table & ".item_Code ) as status,tr_trn as trn,doc_ref from " & child_table & " where doc_ref='" & _doc_ref & "';"


            ' Four purchase-side type codes share PO_PO_DETAIL. The doc_type placed in the batch
            ' subqueries keeps each code's batch transactions apart.
            Case "PO", "PINV", "PSR", "PI"

                ' This case reports order_qty as OrderQty, can_qty as AvailableQty and reserved as
                ' ReserveQty from the line itself, instead of the zero AvailableQty used
                ' elsewhere. from_trn sits near the front of the list.
                _query &= "SELECT   PO_PO_DETAIL.taxHeaderID,PO_PO_DETAIL.taxPercentage,PO_PO_DETAIL.taxList,PO_PO_DETAIL.taxValues,PO_PO_DETAIL.vatCategory,  PO_PO_DETAIL.from_trn, PO_PO_DETAIL.from_doc_ref, 0 as id,  PO_PO_DETAIL.barcode, PO_PO_DETAIL.TRN, PO_PO_DETAIL.DOC_REF, PO_PO_DETAIL.LINE_TYPE, PO_PO_DETAIL.LOCN_CODE, PO_PO_DETAIL.ITEM_CODE, PO_PO_DETAIL.ITEM_DESCR AS Name,                           PO_PO_DETAIL.comment ,PO_PO_DETAIL.ITEM_QTY AS QTY,PO_PO_DETAIL.order_qty as OrderQty, PO_PO_DETAIL.can_qty as AvailableQty,PO_PO_DETAIL.reserved as ReserveQty,  PO_PO_DETAIL.ITEM_UNIT AS Unit, PO_PO_DETAIL.ITEM_FACTOR AS Factor, PO_PO_DETAIL.ITEM_PRICE_FOR AS Price,PO_PO_DETAIL.local_price, PO_PO_DETAIL.total_line_discount AS Discount,                           PO_PO_DETAIL.DISC_PERC, PO_PO_DETAIL.FOR_TOT_AMT, ((PO_PO_DETAIL.LOC_TOT_AMT) - (PO_PO_DETAIL.vat_amt)) As Net_Price,isnull( PO_PO_DETAIL.vat_amt,0) as vat_amt, CONVERT(bit, 0) AS isnew,PO_PO_DETAIL.LOC_TOT_AMT As Total, SC_MAST_2.Stock_type,  0 As serv, PO_PO_DETAIL.item_cost ,isnull(SC_MAST_2.force_batch_ref,0) As force_batch_ref  "

                ' As in GRN, expiry and production dates come directly from the batch transaction
                ' row, and lineRounding closes the column list.
                _query &= " , (Select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=PO_PO_DETAIL.trn And PO_PO_DETAIL.doc_ref=sc_batch_item_trans.doc_ref And sc_batch_item_trans.doc_type='" & _doc_type & "')   as batch_ref , " &
          " (Select expire_date from sc_batch_item_trans where sc_batch_item_trans.tranid=PO_PO_DETAIL.trn And PO_PO_DETAIL.doc_ref=sc_batch_item_trans.doc_ref And sc_batch_item_trans.doc_type='" & _doc_type & "') as expire_date  , " &
              " (Select product_date from sc_batch_item_trans where sc_batch_item_trans.tranid=PO_PO_DETAIL.trn And PO_PO_DETAIL.doc_ref=sc_batch_item_trans.doc_ref And sc_batch_item_trans.doc_type='" & _doc_type & "') as production_date, PO_PO_DETAIL.lineRounding "


                ' Lines are ordered by stampdatetime, like the other detail tables.
                _query &= " FROM            PO_PO_DETAIL INNER JOIN " &
                         "  SC_MAST AS SC_MAST_2 ON PO_PO_DETAIL.ITEM_CODE = SC_MAST_2.code   where doc_ref='" & _doc_ref & "' order by PO_PO_DETAIL.stampdatetime ;"

                ' Serials come from po_grn_serials. This group has no optical statement.
                _query &= ";select item_code,convert(bit,1) as [Select] ,code,(select top(1) status from sc_serial where sc_serial.code=po_grn_serials.code and sc_serial.item_code=po_grn_serials.item_Code ) as status,tr_trn as trn,doc_ref from po_grn_serials where doc_ref='" & _doc_ref & "' "
                ' Same jewellery specification set as the other purchase cases.
                If Code.Business_type = BusinessType.Jewellery Then
                    _query &= "select *, 1 as  old from sc_jewelery_specifications where grn_doc_ref='" & _doc_ref & "';"
                End If


            ' IN, SR, CN and DN share SO_in_DETAIL and produce two line sets. Lines without a
            ' package come first, then the serial set, then package lines, and the optical set
            ' comes last.
            Case "IN", "SR", "CN", "DN"
                ' Adds the salesman amount, code and percentage, from_trn and the raw ITEM_PRICE
                ' alongside the foreign price.
                _query &= "SELECT SO_in_DETAIL.taxHeaderID,SO_in_DETAIL.taxPercentage,SO_in_DETAIL.taxList,SO_in_DETAIL.taxValues,SO_in_DETAIL.vatCategory,  " &
                " SO_in_DETAIL.sales_man_amt,SO_in_DETAIL.sales_man_code,SO_in_DETAIL.sales_man_perc ,SO_in_DETAIL.from_trn,  " &
                " SO_in_DETAIL.from_doc_ref, 0 as id,  SO_in_DETAIL.barcode, SO_in_DETAIL.TRN, SO_in_DETAIL.DOC_REF, SO_in_DETAIL.LINE_TYPE, SO_in_DETAIL.LOCN_CODE, SO_in_DETAIL.ITEM_CODE, SO_in_DETAIL.ITEM_DESCR AS Name,                           SO_in_DETAIL.comment ,SO_in_DETAIL.ITEM_QTY AS QTY, SO_in_DETAIL.ITEM_UNIT AS Unit, SO_in_DETAIL.ITEM_FACTOR AS Factor, SO_in_DETAIL.ITEM_PRICE_FOR AS Price,SO_in_DETAIL.local_price,SO_in_DETAIL.ITEM_PRICE,                           SO_in_DETAIL.DISC_PERC, SO_in_DETAIL.FOR_TOT_AMT, (SO_in_DETAIL.LOC_TOT_AMT-SO_in_DETAIL.vat_amt) AS Net_Price,isnull( SO_in_DETAIL.vat_amt,0) as vat_amt, CONVERT(bit, 0) AS isnew,SO_in_DETAIL.total_line_discount AS Discount,SO_in_DETAIL.LOC_TOT_AMT As Total, SC_MAST_2.Stock_type,  0 As serv, SO_in_DETAIL.item_cost ,isnull(SC_MAST_2.force_batch_ref,0) As force_batch_ref  "


                ' AvailableQty is the first sc_qty quantity for the line's item and location, or
                ' NULL when there is none. SalesMan is the Sales_Repr name for sales_man_code,
                ' which must match at most one row. total_cost falls back to 0.
                _query &= " , (Select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=SO_in_DETAIL.trn And SO_in_DETAIL.doc_ref=sc_batch_item_trans.doc_ref And sc_batch_item_trans.doc_type='" & _doc_type & "')   as batch_ref , " &
              " (select top(1) expire_date from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
       " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=SO_in_DETAIL.trn and SO_in_DETAIL.doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as expire_date, " &
         " (select top(1) production_date from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
      " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=SO_in_DETAIL.trn and SO_in_DETAIL.doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as production_date ," &
          "(select top(1)  qty from sc_qty where item_code=SO_in_DETAIL.item_code and locn=SO_in_DETAIL.locn_code) as AvailableQty ,SO_in_DETAIL.package_trn,isnull(SO_in_DETAIL.total_cost,0) as total_cost ,(select name from Sales_Repr where code=SO_in_DETAIL.sales_man_code) as SalesMan,SO_in_DETAIL.lineRounding "

                ' isnull(package_trn,0) = 0 keeps lines with no package and treats a NULL
                ' package_trn the same as 0. The later statement takes the complement with <> 0,
                ' so every joined line lands in exactly one of the two sets.
                _query &= " FROM SO_in_DETAIL INNER JOIN SC_MAST AS SC_MAST_2 ON SO_in_DETAIL.ITEM_CODE = SC_MAST_2.code   where doc_ref='" & _doc_ref & "' and   isnull(SO_in_DETAIL.package_trn,0) = 0   order by SO_in_DETAIL.stampdatetime ;"

                ' Serials for these types come from so_in_serials, matched by doc_ref.
                _query &= ";select item_code,convert(bit,1) as [Select] ,code,(select top(1) status from sc_serial where sc_serial.code=so_in_serials.code and sc_serial.item_code=so_in_serials.item_Code ) as status,tr_trn as trn,doc_ref   from so_in_serials where doc_ref='" & _doc_ref & "' "

                ' The package-line set uses a shorter column list: no tax columns, no salesman
                ' columns, no from_trn, ITEM_PRICE or lineRounding.
                _query &= "SELECT     SO_in_DETAIL.from_doc_ref, 0 as id,  SO_in_DETAIL.barcode, SO_in_DETAIL.TRN, SO_in_DETAIL.DOC_REF, SO_in_DETAIL.LINE_TYPE, SO_in_DETAIL.LOCN_CODE, SO_in_DETAIL.ITEM_CODE, " &
                          "SO_in_DETAIL.ITEM_DESCR AS Name,                           SO_in_DETAIL.comment ,SO_in_DETAIL.ITEM_QTY AS QTY, SO_in_DETAIL.ITEM_UNIT AS Unit, SO_in_DETAIL.ITEM_FACTOR AS Factor, SO_in_DETAIL.ITEM_PRICE_FOR AS Price,SO_in_DETAIL.local_price, SO_in_DETAIL.total_line_discount AS Discount,                           SO_in_DETAIL.DISC_PERC, SO_in_DETAIL.FOR_TOT_AMT, (SO_in_DETAIL.LOC_TOT_AMT - SO_in_DETAIL.vat_amt) AS Net_Price,isnull( SO_in_DETAIL.vat_amt,0) as vat_amt, CONVERT(bit, 0) AS isnew,SO_in_DETAIL.LOC_TOT_AMT As Total, SC_MAST_2.Stock_type, 0 As serv, SO_in_DETAIL.item_cost ,isnull(SC_MAST_2.force_batch_ref,0) As force_batch_ref  "


                ' Package lines keep the same batch lookups, keyed on each component line's own
                ' trn.
                _query &= " , (Select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=SO_in_DETAIL.trn And SO_in_DETAIL.doc_ref=sc_batch_item_trans.doc_ref And sc_batch_item_trans.doc_type='" & _doc_type & "')   as batch_ref , " &
        " (select top(1) expire_date from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
      " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=SO_in_DETAIL.trn and SO_in_DETAIL.doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as expire_date , " &
         " (select top(1) production_date from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
     " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=SO_in_DETAIL.trn and SO_in_DETAIL.doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as production_date"
                ' AvailableQty is a fixed zero in this set, unlike the sc_qty lookup in the first
                ' set. package_trn is returned and is always non-zero here.
                _query &= " ,convert(decimal(18,2),0.00) as AvailableQty,SO_in_DETAIL.package_trn,isnull(SO_in_DETAIL.total_cost,0) as total_cost  "

                ' Only lines tied to a package appear in this set. A line with package_trn 7
                ' appears here, while one with NULL or 0 was returned in the first set.
                _query &= " FROM            SO_in_DETAIL INNER JOIN                          SC_MAST AS SC_MAST_2 ON SO_in_DETAIL.ITEM_CODE = SC_MAST_2.code   where doc_ref='" & _doc_ref & "' and   isnull(SO_in_DETAIL.package_trn,0) <> 0   order by SO_in_DETAIL.stampdatetime ;"

                ' Optical rows are filtered by this doc_type as well as doc_ref.
                _query &= ";select * from sc_optical_tran where doc_ref='" & _doc_ref & "'  and doc_type='" & _doc_type & "' ; "


            ' CAR_M repeats the IN layout against vehicle_job_order_detail: lines without a
            ' package, serials, package lines, then optical rows. It selects neither ITEM_PRICE
            ' nor lineRounding.
            Case "CAR_M"
                _query &= "SELECT vehicle_job_order_detail.taxHeaderID,vehicle_job_order_detail.taxPercentage,vehicle_job_order_detail.taxList,vehicle_job_order_detail.taxValues,vehicle_job_order_detail.vatCategory, " &
                " vehicle_job_order_detail.sales_man_amt,vehicle_job_order_detail.sales_man_code,vehicle_job_order_detail.sales_man_perc ,vehicle_job_order_detail.from_trn," &
                " vehicle_job_order_detail.from_doc_ref, 0 as id,  vehicle_job_order_detail.barcode, vehicle_job_order_detail.TRN, vehicle_job_order_detail.DOC_REF," &
                " vehicle_job_order_detail.LINE_TYPE, vehicle_job_order_detail.LOCN_CODE, vehicle_job_order_detail.ITEM_CODE, vehicle_job_order_detail.ITEM_DESCR AS Name,                           vehicle_job_order_detail.comment ,vehicle_job_order_detail.ITEM_QTY AS QTY, vehicle_job_order_detail.ITEM_UNIT AS Unit," &
                " vehicle_job_order_detail.ITEM_FACTOR AS Factor, vehicle_job_order_detail.ITEM_PRICE_FOR AS Price,vehicle_job_order_detail.local_price," &
                "                           vehicle_job_order_detail.DISC_PERC, vehicle_job_order_detail.FOR_TOT_AMT, (vehicle_job_order_detail.LOC_TOT_AMT-vehicle_job_order_detail.vat_amt) AS Net_Price," &
                "isnull( vehicle_job_order_detail.vat_amt,0) as vat_amt, CONVERT(bit, 0) AS isnew,vehicle_job_order_detail.total_line_discount AS Discount,vehicle_job_order_detail.LOC_TOT_AMT As Total, SC_MAST_2.Stock_type,  0 As serv, vehicle_job_order_detail.item_cost ,isnull(SC_MAST_2.force_batch_ref,0) As force_batch_ref  "


                ' Unlike IN, AvailableQty here is a fixed zero rather than an sc_qty lookup.
                ' SalesMan still comes from Sales_Repr.
                _query &= " , (Select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=vehicle_job_order_detail.trn And vehicle_job_order_detail.doc_ref=sc_batch_item_trans.doc_ref And sc_batch_item_trans.doc_type='" & _doc_type & "')   as batch_ref , " &
              " (select top(1) expire_date from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
       " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=vehicle_job_order_detail.trn and vehicle_job_order_detail.doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as expire_date, " &
         " (select top(1) production_date from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
      " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=vehicle_job_order_detail.trn and vehicle_job_order_detail.doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as production_date ,convert(decimal(18,2),0.00) as AvailableQty" &
          " ,vehicle_job_order_detail.package_trn,isnull(vehicle_job_order_detail.total_cost,0) as total_cost ,(select name from Sales_Repr where code=vehicle_job_order_detail.sales_man_code) as SalesMan "

                ' Same package split as IN: NULL or 0 package_trn lines go into this first set.
                _query &= " FROM            vehicle_job_order_detail INNER JOIN                          SC_MAST AS SC_MAST_2 ON vehicle_job_order_detail.ITEM_CODE = SC_MAST_2.code   where doc_ref='" & _doc_ref & "' and   isnull(vehicle_job_order_detail.package_trn,0) = 0   order by vehicle_job_order_detail.stampdatetime ;"

                ' Job order serials are read from so_in_serials.
                _query &= ";select item_code,convert(bit,1) as [Select] ,code,(select top(1) status from sc_serial where sc_serial.code=so_in_serials.code and sc_serial.item_code=so_in_serials.item_Code ) as status,tr_trn as trn,doc_ref   from so_in_serials where doc_ref='" & _doc_ref & "' "

                ' The package-line set uses the reduced column list also used by IN, without tax
                ' or salesman columns.
                _query &= "SELECT     vehicle_job_order_detail.from_doc_ref, 0 as id,  vehicle_job_order_detail.barcode, vehicle_job_order_detail.TRN, vehicle_job_order_detail.DOC_REF, " &
                         "vehicle_job_order_detail.LINE_TYPE, vehicle_job_order_detail.LOCN_CODE, vehicle_job_order_detail.ITEM_CODE, " &
                          "vehicle_job_order_detail.ITEM_DESCR AS Name,                           vehicle_job_order_detail.comment ,vehicle_job_order_detail.ITEM_QTY AS QTY, vehicle_job_order_detail.ITEM_UNIT AS Unit, vehicle_job_order_detail.ITEM_FACTOR AS Factor," &
                          " vehicle_job_order_detail.ITEM_PRICE_FOR AS Price,vehicle_job_order_detail.local_price, vehicle_job_order_detail.total_line_discount AS Discount,                           vehicle_job_order_detail.DISC_PERC, vehicle_job_order_detail.FOR_TOT_AMT, (vehicle_job_order_detail.LOC_TOT_AMT - vehicle_job_order_detail.vat_amt) AS Net_Price" &
                          ",isnull( vehicle_job_order_detail.vat_amt,0) as vat_amt, CONVERT(bit, 0) AS isnew,vehicle_job_order_detail.LOC_TOT_AMT As Total, SC_MAST_2.Stock_type, 0 As serv, vehicle_job_order_detail.item_cost ,isnull(SC_MAST_2.force_batch_ref,0) As force_batch_ref  "


                ' Batch lookups are keyed on each component line's trn and doc_type CAR_M.
                _query &= " , (Select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=vehicle_job_order_detail.trn And vehicle_job_order_detail.doc_ref=sc_batch_item_trans.doc_ref And sc_batch_item_trans.doc_type='" & _doc_type & "')   as batch_ref , " &
              " (select top(1) expire_date from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
       " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=vehicle_job_order_detail.trn and vehicle_job_order_detail.doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as expire_date , " &
         " (select top(1) production_date from sc_batch_item_master where sc_batch_item_master.batch_ref=  " &
      " (select batch_ref from sc_batch_item_trans where sc_batch_item_trans.tranid=vehicle_job_order_detail.trn and vehicle_job_order_detail.doc_ref=sc_batch_item_trans.doc_ref and sc_batch_item_trans.doc_type='" & _doc_type & "')) as production_date"
                ' AvailableQty is a fixed zero, and package_trn and total_cost close the list.
                _query &= " ,convert(decimal(18,2),0.00) as AvailableQty,vehicle_job_order_detail.package_trn,isnull(vehicle_job_order_detail.total_cost,0) as total_cost  "

                ' Complement of the first set: only lines whose package_trn is non-zero.
                _query &= " FROM            vehicle_job_order_detail INNER JOIN                          SC_MAST AS SC_MAST_2 ON vehicle_job_order_detail.ITEM_CODE = SC_MAST_2.code   where doc_ref='" & _doc_ref & "' and   isnull(vehicle_job_order_detail.package_trn,0) <> 0   order by vehicle_job_order_detail.stampdatetime ;"

                ' Optical rows are filtered by doc_type CAR_M and doc_ref.
                _query &= ";select * from sc_optical_tran where doc_ref='" & _doc_ref & "'  and doc_type='" & _doc_type & "' ; "

            ' Any type code not listed above ends here and returns Nothing instead of a batch.
            Case Else
                Return Nothing
        End Select


        ' For each listed type the returned string holds at least the detail and serial
        ' statements. It also starts with the header statement when tbl_header was given.
        Return _query

    End Function

End Class
