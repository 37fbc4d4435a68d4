Imports Cylaza.Mediware.CAS.Domain
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' Reads and writes store requisitions in the database that web.config names.
    ''' </summary>
    Public Class IndentBLL

        Private Shared ReadOnly ConnectionString As String = ConfigurationManager.ConnectionStrings("Indent").ConnectionString

        ''' <summary>
        ''' The outlet's row for the store, with the end date of its last requisition as dd/MM/yyyy.
        ''' </summary>
        Public Function GetAutoRequistionDate(ByVal storeCode As String, ByVal outletCode As String) As DataTable
            Return GetTable("SELECT to_char(oud_laststorereqdt, 'DD/MM/YYYY') AS oud_laststorereqdt FROM outlet_store WHERE oud_storecode = $1 AND oud_outletcode = $2", storeCode, outletCode)
        End Function

        ''' <summary>
        ''' The items consumed from the store between the two dates, both included, with their totals.
        ''' </summary>
        Public Function GetOutletMedicineList(ByVal dto As StoreNewRequisitionDto) As DataTable
            Return GetTable("SELECT t.mcc_desc, i.itc_alias, i.itc_desc, i.it_code, SUM(c.qty)::integer AS qty FROM consumption c " &
                            "JOIN item i ON i.it_code = c.it_code JOIN item_type t ON t.mcc_code = i.mcc_code " &
                            "WHERE c.st_code = $1 AND c.cons_date BETWEEN $2::date AND $3::date " &
                            "GROUP BY t.mcc_desc, i.itc_alias, i.itc_desc, i.it_code ORDER BY t.mcc_desc, i.itc_desc",
                            dto.StoreCode, dto.StoreReqFromDate, dto.StoreReqToDate)
        End Function

        ''' <summary>
        ''' The outlet's stores whose name contains the text, whatever its case.
        ''' </summary>
        Public Function GetOutletStores(ByVal outletCode As String, ByVal text As String) As DataTable
            Return GetTable("SELECT s.st_code, s.st_name FROM outlet_store o JOIN store s ON s.st_code = o.oud_storecode " &
                            "WHERE o.oud_outletcode = $1 AND strpos(upper(s.st_name), upper($2)) > 0 ORDER BY s.st_name", outletCode, text)
        End Function

        ''' <summary>
        ''' A saved requisition with its store and item names, a row for each of its lines; none when
        ''' there is no requisition of that number.
        ''' </summary>
        Public Function GetRequisitionPrint(ByVal slno As String) As DataTable
            Return GetTable("SELECT r.srq_slno, to_char(r.srq_date, 'DD/MM/YYYY HH24:MI') AS srq_date, r.srq_outletcode, s.st_name, r.srq_rqtby, r.srq_remarks, " &
                            "i.itc_alias, i.itc_desc, l.srn_qty, l.srn_qoh FROM store_req r JOIN store s ON s.st_code = r.srq_storecode " &
                            "JOIN store_req_item l ON l.srq_slno = r.srq_slno JOIN item i ON i.it_code = l.it_code " &
                            "WHERE r.srq_slno::text = $1 ORDER BY l.srn_sno", slno)
        End Function

        ''' <summary>
        ''' The item's quantity on hand in the store's stock, 0 when it holds none.
        ''' </summary>
        Public Function GetRequisitionQOH(ByVal storeCode As String, ByVal itemCode As String) As Object
            Using con As NpgsqlConnection = Open()
                Return Command(con, "SELECT COALESCE(SUM(qoh), 0) FROM stock WHERE st_code = $1 AND it_code = $2", storeCode, itemCode).ExecuteScalar()
            End Using
        End Function

        ''' <summary>
        ''' Saves the requisition and its lines and moves the store's last requisition date on, in
        ''' one transaction. Returns the dto with its new number.
        ''' </summary>
        Public Function InsertRequisitionRequest(ByVal dto As StoreNewRequisitionDto) As StoreNewRequisitionDto
            Using con As NpgsqlConnection = Open(), tran As NpgsqlTransaction = con.BeginTransaction()
                dto.StoreReqSlno = CInt(Command(con, "INSERT INTO store_req (srq_outletcode, srq_storecode, srq_rqstype, srq_priority, srq_rqtby, srq_rqtto, srq_usercode, srq_remarks, srq_autoreqdate, srq_autoreqtype) " &
                                                "VALUES ($1, $2, $3, $4, $5, $6, $7, $8, $9::date, $10) RETURNING srq_slno",
                                                dto.outletCode, dto.StoreCode, dto.StoreRqsType, dto.StoreReqPriority, dto.StoreRqtBy, dto.StoreRqtTo,
                                                dto.UserCode, dto.StoreReqRemarks, dto.StoreAutoReqDate, dto.StoreAutoReqType).ExecuteScalar())
                For Each item As StoreNewRequisItem In dto.ReqStoreItem
                    Command(con, "INSERT INTO store_req_item (srq_slno, it_code, srn_qty, uom_qty, uom_type, srn_qoh, srn_remarks) VALUES ($1, $2, $3, $4, $5, $6, $7)",
                            dto.StoreReqSlno, item.Item_Code, item.Srn_Qty, item.Uom_Qty, item.Uom_Type, item.Srn_Qoh, item.StoreReqRemarks).ExecuteNonQuery()
                Next
                Command(con, "UPDATE outlet_store SET oud_laststorereqdt = $1::date WHERE oud_outletcode = $2 AND oud_storecode = $3",
                        dto.StoreAutoReqDate, dto.outletCode, dto.StoreCode).ExecuteNonQuery()
                tran.Commit()
            End Using
            Return dto
        End Function

        Private Function Open() As NpgsqlConnection
            Dim con As New NpgsqlConnection(ConnectionString)
            con.Open()
            Return con
        End Function

        ''' <summary>
        ''' The command with its values as the positional parameters $1, $2, ...
        ''' </summary>
        Private Function Command(ByVal con As NpgsqlConnection, ByVal sql As String, ByVal ParamArray values() As Object) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(sql, con)
            For Each value As Object In values
                cmd.Parameters.Add(New NpgsqlParameter With {.Value = If(value, DBNull.Value)})
            Next
            Return cmd
        End Function

        Private Function GetTable(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            Using con As NpgsqlConnection = Open(), da As New NpgsqlDataAdapter(Command(con, sql, values))
                da.Fill(dt)
            End Using
            Return dt
        End Function

    End Class

End Namespace
