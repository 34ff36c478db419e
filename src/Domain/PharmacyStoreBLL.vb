Namespace Cylaza.Mediware.CAS.Domain
    Public Class PharmacyStoreBLL
        ''' <summary>The hospital strHoCode names, or all of them when it is empty.</summary>
        Public Function GetHospital(ByVal strHoCode As String) As DataTable
            Return DataAccess.GetDataTable("SELECT mh_code, mhc_desc FROM hospital WHERE @p0 = '' OR mh_code = @p0 ORDER BY mhc_desc", strHoCode)
        End Function

        ''' <summary>The name of the hospital that the settings row names, where the store serves one hospital.</summary>
        Public Function GetSingleHospitalName() As String
            Dim dtblHospital As DataTable = DataAccess.GetDataTable("SELECT h.mhc_desc FROM hospital_settings s JOIN hospital h ON h.mh_code = s.hs_mhcode")
            Return If(dtblHospital.Rows.Count > 0, dtblHospital.Rows(0)("mhc_desc").ToString(), "")
        End Function

        ''' <summary>The stores of a hospital, or the one store strStoreCode names. This page passes the last two arguments empty.</summary>
        Public Function GetStore(ByVal strHoCode As String, ByVal strStoreCode As String, ByVal strUnused1 As String, ByVal strUnused2 As String) As DataTable
            Return DataAccess.GetDataTable("SELECT st_code, psc_desc FROM store WHERE mh_code = @p0 AND (@p1 = '' OR st_code = @p1) ORDER BY psc_desc", strHoCode, strStoreCode)
        End Function

        ''' <summary>The lines of the requisition StoreReqSlno names, in their order.</summary>
        Public Function GetRequestedItemList(ByVal objDto As Cylaza.Mediware.CAS.Core.StoreNewRequisitionDto) As DataTable
            Return DataAccess.GetDataTable("SELECT row_number() OVER (ORDER BY n.srn_order) AS IndexSlno, row_number() OVER (ORDER BY n.srn_order) AS RowSlno, " &
                "n.srn_slno AS SrcSlno, n.srn_cancel AS SrcCancel, n.srn_order AS OrderNo, n.it_code AS ItemCode, i.it_desc AS MedDesc, " &
                "n.srn_reolevel AS ReorderLevel, n.srn_reoqty AS ReorderQty, n.srn_qty AS ItemQty, n.srn_qty AS SRN_QTY, n.srn_qoh AS OQOH, " &
                "i.it_uom AS UNC_ALIAS, n.srn_remark AS SRN_REMARK, i.it_alias AS MedAlias, i.mc_code AS MedCatCode, c.mc_desc AS MedCatName, n.srn_supqty AS SUPQTY " &
                "FROM store_req_item n JOIN item i ON i.it_code = n.it_code JOIN item_category c ON c.mc_code = i.mc_code " &
                "WHERE n.src_slno = @p0 ORDER BY n.srn_order", CInt(objDto.StoreReqSlno))
        End Function

        ''' <summary>Reorder level and qty of an item in a store, as text; '' where unset.</summary>
        Public Function GetReorderLevel(ByVal strItemCode As String, ByVal strStoreCode As String) As DataTable
            Return DataAccess.GetDataTable("SELECT coalesce(itn_reminlvl::text, '') AS itn_reminlvl, coalesce(itn_reorderqty::text, '') AS itn_reorderqty " &
                                           "FROM item_stock WHERE it_code = @p0 AND st_code = @p1", strItemCode, strStoreCode)
        End Function

        ''' <summary>The issues to the store that wait for it to mark their receipt.</summary>
        Public Function GetMasterDataForSRMarking(ByVal strStoreCode As String) As DataTable
            Return DataAccess.GetDataTable("SELECT i.sis_slno, r.src_code, i.sis_date FROM store_issue i JOIN store_req r ON r.src_slno = i.src_slno " &
                                           "WHERE r.src_stcode = @p0 AND i.sis_marked = 'N' ORDER BY i.sis_date", strStoreCode)
        End Function

        ''' <summary>The number of lines of the requisition that the store asked has already issued.</summary>
        Public Function CheckForCancelRequisitionStatus(ByVal objDto As Cylaza.Mediware.CAS.Core.StoreNewRequisitionDto) As Integer
            Return CInt(DataAccess.GetDataTable("SELECT count(*) FROM store_req_item WHERE src_slno = @p0 AND srn_supqty > 0", CInt(objDto.StoreReqSlno)).Rows(0)(0))
        End Function

        ''' <summary>The requesting store's items at or below their reorder level, as new grid lines asking the reorder qty,
        ''' numbered by itemslno from 1.</summary>
        Public Function GetReorderLevelItem(ByVal strReorderLevel As String, ByVal strHoCode As String, ByVal strStoreCode As String, ByVal strToHoCode As String, ByVal strToStore As String) As DataTable
            Return DataAccess.GetDataTable("SELECT row_number() OVER (ORDER BY i.it_desc) AS Slno, row_number() OVER (ORDER BY i.it_desc) AS ItemSlno, " &
                "'NIL' AS DbSerialNo, 'N' AS ItemCancel, '' AS ItemOrder, i.it_code AS MedCode, i.it_alias AS MedAlias, i.mc_code AS MedCatCode, " &
                "c.mc_desc AS MedCatName, i.it_desc AS MedName, k.itn_reminlvl AS ReoLevel, k.itn_reorderqty AS ReoQty, k.itn_reorderqty AS Qty, " &
                "0 AS PQty, k.itn_qoh AS QOH, i.it_uom AS UOM, '' AS REMARKS " &
                "FROM item_stock k JOIN item i ON i.it_code = k.it_code JOIN item_category c ON c.mc_code = i.mc_code " &
                "WHERE k.st_code = @p0 AND k.itn_qoh <= k.itn_reminlvl ORDER BY i.it_desc", strStoreCode)
        End Function

        ''' <summary>For the search as you type: with strType C the categories, else the items of the category strCatCode
        ''' (all where empty), whose name or alias holds strTerm; columns as the search list reads them.</summary>
        Public Function GetItemSearchList(ByVal strType As String, ByVal strTerm As String, ByVal strCatCode As String, ByVal strStoreCode As String) As DataTable
            If strType = "C" Then
                Return DataAccess.GetDataTable("SELECT mc_desc AS label, mc_desc AS value, mc_code AS code FROM item_category WHERE mc_desc ILIKE @p0 ORDER BY mc_desc",
                                               "%" & strTerm & "%")
            End If
            Return DataAccess.GetDataTable("SELECT i.it_desc || ' (' || i.it_alias || ')' AS label, i.it_desc AS value, i.it_code AS code, i.it_alias AS alias, " &
                "i.it_uom AS uom, coalesce(k.itn_qoh, 0) AS qoh, i.mc_code AS catcode, c.mc_desc AS catname " &
                "FROM item i JOIN item_category c ON c.mc_code = i.mc_code LEFT JOIN item_stock k ON k.it_code = i.it_code AND k.st_code = @p2 " &
                "WHERE (i.it_desc ILIKE @p0 OR i.it_alias ILIKE @p0) AND (@p1 = '' OR i.mc_code = @p1) ORDER BY i.it_desc LIMIT 20",
                "%" & strTerm & "%", strCatCode, strStoreCode)
        End Function
    End Class
End Namespace
