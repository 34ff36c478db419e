Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Every write method runs its statements in one transaction and commits only after all of them
    ''' succeed. An exception leaves the Using blocks without Commit, and disposing an uncommitted
    ''' Npgsql transaction rolls it back.
    ''' </summary>
    Public Class IndentBLL
        ''' <summary>
        ''' Both queries in GetStoreRequestsList share this head, and the caller appends a WHERE
        ''' clause, which is why it ends with a space. The inner joins drop any request whose
        ''' src_stcode or src_destmhcode has no match, while the target store and pharmacy are
        ''' left-joined and fall back to ''.
        ''' </summary>
        Private Const REQUEST_COLUMNS As String = "SELECT r.src_slno AS StoreReqSlno, r.src_code AS SrNo, r.src_date AS ReqDate, r.src_reqby AS ReqUser, " &
            "r.src_reqto AS ReqTo, coalesce(s.psc_desc, '') AS StoreDesc, coalesce(p.psc_desc, '') AS PharmDesc, coalesce(r.src_phcode, '') AS PharmCode, " &
            "r.src_priority AS ReqPriprity, r.src_cancel AS ReqCancel, r.src_close, r.src_destmhcode, coalesce(r.src_tostcode, '') AS StoreCode, r.src_type AS ReqType, " &
            "f.psc_desc AS FromStoreDesc, h.mhc_desc AS ToHospitalDesc " &
            "FROM store_req r LEFT JOIN store s ON s.st_code = r.src_tostcode LEFT JOIN store p ON p.st_code = r.src_phcode " &
            "JOIN store f ON f.st_code = r.src_stcode JOIN hospital h ON h.mh_code = r.src_destmhcode "
        ''' <summary>
        ''' Each new line gets the next srn_order within its requisition: the max plus 1, or 1 for
        ''' the first line, so orders 1 and 2 give 3. The max is read inside the caller's
        ''' transaction, so lines added in one call number in sequence.
        ''' </summary>
        Private Const INSERT_ITEM As String = "INSERT INTO store_req_item (src_slno, srn_order, it_code, srn_qty, srn_qoh, srn_reolevel, srn_reoqty, srn_remark) " &
            "SELECT @p0, coalesce(max(srn_order), 0) + 1, @p1, @p2, @p3, @p4, @p5, @p6 FROM store_req_item WHERE src_slno = @p0"

        ''' <summary>
        ''' SettingsBLL starts the year in April: month 2 of year Y gives Y - 1, and month 4 gives
        ''' Y.
        ''' </summary>
        Public Function GetFinancialYear(ByVal dtDate As Date) As Integer
            Return New SettingsBLL().GetFinancialYear(dtDate)
        End Function

        ''' <summary>The next doc number of the financial year, 6 digits.</summary>
        Public Function GetNewStoreRequisitionNo() As String
            ' Each src_code of the current financial year is cast to int, the max is taken plus 1,
            ' and the result is left-padded to 6 digits. For example, 000041 gives 000042, and a
            ' year with no rows gives 000001.
            Return DataAccess.GetDataTable("SELECT lpad((coalesce(max(src_code::int), 0) + 1)::text, 6, '0') FROM store_req WHERE src_finyear = @p0",
                                           GetFinancialYear(Date.Now.Date)).Rows(0)(0).ToString()
        End Function

        ''' <summary>Stores the requisition and its lines; returns it with its StoreReqSlno.</summary>
        Public Function InsertRequisitionRequest(ByVal objDto As Cylaza.Mediware.CAS.Core.StoreNewRequisitionDto) As Cylaza.Mediware.CAS.Core.StoreNewRequisitionDto
            ' The Using disposes both the connection and the transaction. If anything throws
            ' before Commit, the header and the lines written so far roll back together.
            Using objCon As NpgsqlConnection = DataAccess.OpenConnection(), objTrans As NpgsqlTransaction = objCon.BeginTransaction()
                ' RETURNING hands back the new src_slno, which each line needs as its src_slno.
                ' The financial year is recomputed from today and is not taken from
                ' StoreReqFinYear.
                objDto.StoreReqSlno = DataAccess.NewCommand(objCon, objTrans,
                    "INSERT INTO store_req (src_code, src_finyear, src_type, src_priority, src_reqby, src_reqto, src_stcode, src_tostcode, src_phcode, src_destmhcode, src_usercode) " &
                    "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10) RETURNING src_slno",
                    objDto.SrCode, GetFinancialYear(Date.Now.Date), objDto.StoreRqsType, objDto.StoreReqPriority, objDto.StoreRqtBy, objDto.StoreRqtTo,
                    objDto.StoreReqStCode, objDto.StoreCode, objDto.PharmCode, objDto.StoreDestMhcode, objDto.UserCode).ExecuteScalar().ToString()
                For Each objItem As Cylaza.Mediware.CAS.Core.StoreNewRequisItem In objDto.ReqStoreItem
                    ' Lines are written in list order, so their srn_order follows the grid.
                    InsertItem(objCon, objTrans, CInt(objDto.StoreReqSlno), objItem)
                Next
                objTrans.Commit()
            End Using
            Return objDto
        End Function

        ''' <summary>Lines with DbSerialNo NIL are added; the others take their new qty, remarks and cancel flag.</summary>
        Public Function UpdateRequisitionRequest(ByVal objDto As Cylaza.Mediware.CAS.Core.StoreNewRequisitionDto) As Boolean
            Using objCon As NpgsqlConnection = DataAccess.OpenConnection(), objTrans As NpgsqlTransaction = objCon.BeginTransaction()
                For Each objItem As Cylaza.Mediware.CAS.Core.StoreNewRequisItem In objDto.ReqStoreItem
                    ' Lines never stored carry NIL and are inserted exactly as new lines are.
                    If objItem.DbSerialNo = "NIL" Then
                        InsertItem(objCon, objTrans, CInt(objDto.StoreReqSlno), objItem)
                    Else
                        ' This matches on both srn_slno and src_slno, so a line id from another
                        ' requisition updates nothing. Item code, order and reorder values stay as
                        ' stored, and a deleted line arrives here with its cancel flag set instead
                        ' of being removed.
                        DataAccess.NewCommand(objCon, objTrans, "UPDATE store_req_item SET srn_qty = @p1, srn_remark = @p2, srn_cancel = @p3 WHERE srn_slno = @p0 AND src_slno = @p4",
                                              CInt(objItem.DbSerialNo), objItem.Srn_Qty, objItem.StoreReqRemarks, objItem.Src_Cancel, CInt(objDto.StoreReqSlno)).ExecuteNonQuery()
                    End If
                Next
                objTrans.Commit()
            End Using
            ' The result is True whenever no exception escapes, however many rows actually
            ' changed.
            Return True
        End Function

        ''' <summary>
        ''' Insert and update share this, so a new line is written the same way by both.
        ''' </summary>
        Private Sub InsertItem(ByVal objCon As NpgsqlConnection, ByVal objTrans As NpgsqlTransaction, ByVal nReqSlno As Integer, ByVal objItem As Cylaza.Mediware.CAS.Core.StoreNewRequisItem)
            ' Val reads the text fields as numbers, giving 0 for empty or non-numeric text: ''
            ' gives 0 and '12' gives 12. A Nothing remark is stored as ''.
            DataAccess.NewCommand(objCon, objTrans, INSERT_ITEM, nReqSlno, objItem.Item_Code, objItem.Srn_Qty, Val(objItem.Srn_Qoh),
                                  Val(objItem.ReoLevel), Val(objItem.ReoQty), If(objItem.StoreReqRemarks, "")).ExecuteNonQuery()
        End Sub

        ''' <summary>Cancels the requisition and its lines.</summary>
        Public Function CancelRequisitionRequset(ByVal objDto As Cylaza.Mediware.CAS.Core.StoreNewRequisitionDto) As Boolean
            Using objCon As NpgsqlConnection = DataAccess.OpenConnection(), objTrans As NpgsqlTransaction = objCon.BeginTransaction()
                ' The header's row count decides the result: a serial with no requisition gives 0
                ' and False, and the transaction is still committed.
                Dim nRows As Integer = DataAccess.NewCommand(objCon, objTrans, "UPDATE store_req SET src_cancel = 'Y' WHERE src_slno = @p0", CInt(objDto.StoreReqSlno)).ExecuteNonQuery()
                ' Only lines still marked N become Y, so a line already flagged C keeps its flag.
                DataAccess.NewCommand(objCon, objTrans, "UPDATE store_req_item SET srn_cancel = 'Y' WHERE src_slno = @p0 AND srn_cancel = 'N'", CInt(objDto.StoreReqSlno)).ExecuteNonQuery()
                objTrans.Commit()
                Return nRows > 0
            End Using
        End Function

        ''' <summary>False when the requisition StoreReqSlno names may no longer be edited: closed or cancelled.</summary>
        Public Function CheckForIntentAuthentication(ByVal objDto As Cylaza.Mediware.CAS.Core.StoreNewRequisitionDto) As Boolean
            ' Val then CInt turns an empty or non-numeric StoreReqSlno into 0 instead of throwing.
            ' A serial with no row counts 0 and so also gives True.
            Return CInt(DataAccess.GetDataTable("SELECT count(*) FROM store_req WHERE src_slno = @p0 AND (src_close = 'Y' OR src_cancel = 'Y')",
                                                CInt(Val(objDto.StoreReqSlno))).Rows(0)(0)) = 0
        End Function

        ''' <summary>With bListing, the requisitions of the store StoreReqStCode to StoreRqtTo between the two dates, and of the doc
        ''' number SrCode when given; else the one requisition StoreReqSlno names.</summary>
        Public Function GetStoreRequestsList(ByVal objDto As Cylaza.Mediware.CAS.Core.StoreNewRequisitionDto, ByVal bListing As Boolean) As DataTable
            ' This is the single lookup the print view uses. StoreReqSlno must be numeric here,
            ' because CInt throws otherwise.
            If Not bListing Then
                Return DataAccess.GetDataTable(REQUEST_COLUMNS & "WHERE r.src_slno = @p0", CInt(objDto.StoreReqSlno))
            End If
            ' Dates compare on their date part, so both end days count in full. An empty or
            ' Nothing SrCode passes '', which makes the doc number test true for every row, and
            ' the newest serial comes first.
            Return DataAccess.GetDataTable(REQUEST_COLUMNS & "WHERE r.src_stcode = @p0 AND r.src_reqto = @p1 AND r.src_date::date BETWEEN @p2::date AND @p3::date " &
                                           "AND (@p4 = '' OR r.src_code = @p4) ORDER BY r.src_slno DESC",
                                           objDto.StoreReqStCode, objDto.StoreRqtTo, objDto.StoreReqFromDate, objDto.StoreReqToDate, If(objDto.SrCode, ""))
        End Function

        ''' <summary>
        ''' The settings rows come back as they are, and the caller reads the two flags from them.
        ''' </summary>
        Public Function CheckForStoreReqPendingList() As DataTable
            Return DataAccess.GetDataTable("SELECT ouc_multireq, oun_strereqdays FROM hospital_settings")
        End Function

        ''' <summary>countval: the issues to the signed-in store up to dtDate whose receipt it has not marked.</summary>
        Public Function CheckForStoreReqPendingListDetails(ByVal dtDate As Date, ByVal nDays As Integer) As DataTable
            ' The store comes from session StoreCounter, so this only works inside a web request.
            ' Only the date part of dtDate bounds the issues.
            Return DataAccess.GetDataTable("SELECT count(*) AS countval FROM store_issue i JOIN store_req r ON r.src_slno = i.src_slno " &
                                           "WHERE r.src_stcode = @p0 AND i.sis_marked = 'N' AND i.sis_date::date <= @p1::date",
                                           HttpContext.Current.Session("StoreCounter"), dtDate)
        End Function
    End Class
End Namespace
