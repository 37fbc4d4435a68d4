' Builds an automatic store requisition for the outlet held in session: the user picks a store and
' a date range, loads that store's medicine list into a repeater, ticks items and saves.
' btnLoad_ServerClick checks the store and dates, including the last requisition date from
' GetAutoRequistionDate, then binds GetOutletMedicineList to RptrOutletRequisition. btnSave_Click
' runs ValidatePage, then SaveData, which turns the ticked rows into a StoreNewRequisitionDto; on
' success it runs SetReqDate and Clear. Hidden fields carry state between postbacks: hdnStore and
' hdnStoreName hold the chosen store, and hdnActionState set to "Print" lets MsgButton_Click start
' printing. Messages and client effects are sent as scripts through RunScript, and exceptions are
' logged rather than rethrown.
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports System.Web.UI

Partial Class Indent_IndentOutletRequistion
    Inherits System.Web.UI.Page

    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Created with each page instance; every data call in this page goes through this one object.
    ''' </summary>
    Dim _IndentBLL As New IndentBLL
    ''' <summary>
    ''' Shared helper used for client scripts, the session check, dd/MM/yyyy date parsing and the
    ''' log file.
    ''' </summary>
    Dim _genfun As New GenFunction

#Region "Page Load"

    ''' <summary>
    ''' Datepicker() is queued on every request, postbacks included, but Load() only on the first
    ''' request, through ClientSideJavaScriptExecute. Any exception is only logged, so the user sees
    ''' no error.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Try

            _genfun.RunScript(Me, "Datepicker();", False)
            _genfun.CheckSession()
            If Not IsPostBack Then
                ClientSideJavaScriptExecute()
            End If

        Catch ex As Exception
            _genfun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub

#End Region


#Region "Set Requistion date"

    Public Sub SetReqDate()
        ' Needs Session("IndentOutletCode"), or ToString fails. If the call returns Nothing,
        ' neither date field is touched.
        Dim dt As DataTable = _IndentBLL.GetAutoRequistionDate(hdnStore.Value, Session("IndentOutletCode").ToString())
        Dim ReqEndDate As Date
        If Not IsNothing(dt) Then
            If dt.Rows.Count > 0 Then
                If Not IsDBNull(dt.Rows(0)("OUD_LASTSTOREREQDT")) Then
                    ' If the stored date does not parse as dd/MM/yyyy, the error is shown and both
                    ' fields keep their old values.
                    If Not _genfun.ConvertToDate(dt.Rows(0)("OUD_LASTSTOREREQDT").ToString(), ReqEndDate, "dd/MM/yyyy") Then
                        _genfun.RunScript(Me, "ShowError('Error','Error in conversion of consumption date');", False)
                        Return
                    Else
                        ' The proposed range starts the day after the last requisition day D: from
                        ' D+1 to D+2. btnLoad_ServerClick rejects a to date of today or later, so
                        ' this range can only be loaded once D+2 has passed.
                        txtFromDate.Value = ReqEndDate.AddDays(1).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                        txtToDate.Value = ReqEndDate.AddDays(2).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                    End If
                Else
                    'First day for auto requisition
                    txtFromDate.Value = Date.Now.Date.AddDays(-2).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                    ' With no previous requisition date, the range is the day before yesterday to
                    ' yesterday. That meets the load rule that the to date must be before today.
                    txtToDate.Value = Date.Now.Date.AddDays(-1).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                End If
            Else
                'First day for auto requisition
                txtFromDate.Value = Date.Now.Date.AddDays(-2).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                ' Same default range as above, used when the query returns no rows at all.
                txtToDate.Value = Date.Now.Date.AddDays(-1).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
            End If
        End If
    End Sub
#End Region

#Region "Run client side script"

    Public Sub ClientSideJavaScriptExecute()

        _genfun.RunScript(Me, "Datepicker();", True)
        _genfun.RunScript(Me, "Load();", True)

    End Sub

#End Region

#Region "Load click "

    ''' <summary>
    ''' Runs each check in order, and the first failure shows a warning and exits, so the repeater
    ''' keeps whatever it held before.
    ''' </summary>
    Protected Sub btnLoad_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoad.ServerClick

        Dim _dtbl As DataTable
        Dim outletRequistion As New StoreNewRequisitionDto
        Dim FromDate, ReqEndDate, ToDate As Date
        Dim _dtblLastReq As DataTable
        Try

            ' Read before any check, so the outlet session value must exist even when a later
            ' check fails.
            _dtblLastReq = _IndentBLL.GetAutoRequistionDate(hdnStore.Value, Session("IndentOutletCode").ToString())

            ' Queued before every check, so it goes to the client on each exit path, failed checks
            ' included.
            _genfun.RunScript(Me, "ResetLoad();", True)
            If txtStore.Value = String.Empty Then
                _genfun.RunScript(Me, "ShowError('Warning','Select store ');", True)
                txtStore.Focus()
                Exit Sub
            End If
            ' Both hidden values are set when a store is chosen. If either is empty, the typed
            ' text was never matched to a store.
            If hdnStore.Value = String.Empty Or hdnStoreName.Value = String.Empty Then
                _genfun.RunScript(Me, "ShowError('Warning','Invalid store ');", False)
                txtStore.Focus()
                Exit Sub
            End If
            ' Case-insensitive, so "abc" matches "ABC". Editing the text after choosing a store
            ' makes the names differ and is rejected.
            If hdnStoreName.Value.ToUpper() <> txtStore.Value.ToUpper() Then
                _genfun.RunScript(Me, "ShowError('Warning','Invalid store ');", False)
                txtStore.Focus()
                Exit Sub
            End If
            If txtFromDate.Value = "" Then
                _genfun.RunScript(Me, "ShowError('Warning','Enter from date ');", False)
                txtFromDate.Focus()
                Exit Sub
            End If
            If txtToDate.Value = "" Then
                _genfun.RunScript(Me, "ShowError('Warning','Enter to date ');", False)
                txtToDate.Focus()
                Exit Sub
            End If
            If Not _genfun.ConvertToDate(txtFromDate.Value, FromDate, "dd/MM/yyyy") Then
                _genfun.RunScript(Me, "ShowError('Warning','Error in from date');", False)
                txtToDate.Focus()
                Exit Sub
            End If
            If Not _genfun.ConvertToDate(txtToDate.Value, ToDate, "dd/MM/yyyy") Then
                _genfun.RunScript(Me, "ShowError('Warning','Error in to date');", False)
                txtToDate.Focus()
                Exit Sub
            End If
            ' A negative difference means the to date is before the from date. Equal dates pass,
            ' so a one-day range is allowed.
            If DateDiff("d", FromDate, ToDate) < 0 Then
                _genfun.RunScript(Me, "ShowError('Warning','To date should be greater than from date');", False)
                txtToDate.Focus()
                Exit Sub
            End If

            ' Together with the next check, the to date must be strictly before today. For today
            ' T, a to date of T-1 gives a difference of 1 and passes, while T gives 0 and T+1
            ' gives -1.
            If DateDiff("d", ToDate, Date.Now.Date) = 0 Then
                _genfun.RunScript(Me, "ShowError('Warning','Cannot request on current date ');", False)
                txtToDate.Focus()
                Exit Sub
            End If
            If DateDiff("d", ToDate, Date.Now.Date) < 0 Then
                _genfun.RunScript(Me, "ShowError('Warning','Cannot request on future date ');", False)
                txtToDate.Focus()
                Exit Sub
            End If
            ' Applies only when a previous requisition date exists. Otherwise any past range that
            ' passed the checks above is accepted.
            If Not IsNothing(_dtblLastReq) AndAlso _dtblLastReq.Rows.Count > 0 AndAlso Not IsDBNull(_dtblLastReq.Rows(0)("OUD_LASTSTOREREQDT")) Then
                If Not _genfun.ConvertToDate(_dtblLastReq.Rows(0)("OUD_LASTSTOREREQDT").ToString(), ReqEndDate, "dd/MM/yyyy") Then
                    _genfun.RunScript(Me, "ShowError('Warning','Error in From date');", False)
                    txtToDate.Focus()
                    Exit Sub
                Else
                    ' Day D, the last requisition end date, was already requested, so a from date
                    ' on or before D is rejected. The range must start on D+1 or later.
                    If DateDiff("d", ReqEndDate, FromDate) <= 0 Then
                        _genfun.RunScript(Me, "ShowError('Warning','Auto requisition already done upto " & ReqEndDate.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & " ');", False)
                        txtToDate.Focus()
                        Exit Sub
                    End If
                End If
            End If


            outletRequistion.StoreReqFromDate = FromDate
            outletRequistion.StoreReqToDate = ToDate
            outletRequistion.StoreCode = hdnStore.Value
            ' Assumes a DataTable comes back, since Rows is read without a Nothing check.
            _dtbl = _IndentBLL.GetOutletMedicineList(outletRequistion)
            If _dtbl.Rows.Count > 0 Then
                RptrOutletRequisition.DataSource = _dtbl
                RptrOutletRequisition.DataBind()
                ' Items(0) exists here because at least one row was just bound.
                CType(RptrOutletRequisition.Items(0).FindControl("chkActive"), HtmlControls.HtmlInputCheckBox).Focus()
                _genfun.RunScript(Me, "$('#txtToDate').addClass('txtDisable');", True)
                _genfun.RunScript(Me, "LoadView();$('#btnDummySave').show();", True)
            Else
                _genfun.RunScript(Me, "ShowError('Warning','No data found');", False)
                _genfun.RunScript(Me, "ResetLoad();", True)
                btnLoad.Focus()
            End If

        Catch ex As Exception
            _genfun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub



#End Region

#Region "Clear"
    ''' <summary>
    ''' Resets the repeater and every input except hdnActionState, so a "Print" state set just
    ''' before this call survives it.
    ''' </summary>
    Public Sub Clear()
        Try
            _genfun.RunScript(Me, "Load();", True)
            RptrOutletRequisition.DataSource = Nothing
            RptrOutletRequisition.DataBind()
            hdnStore.Value = ""
            hdnStoreName.Value = ""
            txtStore.Value = ""
            txtFromDate.Value = ""
            txtToDate.Value = ""
            txtStore.Focus()

        Catch ex As Exception
            _genfun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
#End Region

#Region "Cancel Click "

    Protected Sub btnCancel_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.ServerClick
        Clear()
    End Sub

#End Region

#Region "Validate page"
    ''' <summary>
    ''' Repeats the store checks from loading, because the inputs can change between Load and Save.
    ''' Only the to date is parsed again, since SaveData uses no other date.
    ''' </summary>
    Public Function ValidatePage() As Boolean
        Dim ToDate As Date
        ' An empty repeater means nothing was loaded, or Clear ran after the last load.
        If RptrOutletRequisition.Items.Count = 0 Then
            _genfun.RunScript(Me, "ShowError('Warning','No data found');", False)
            Return False
        End If

        If txtStore.Value = String.Empty Then
            _genfun.RunScript(Me, "ShowError('Warning','Select store ');", True)
            txtStore.Focus()
            Return False
        End If
        If hdnStore.Value = String.Empty Or hdnStoreName.Value = String.Empty Then
            _genfun.RunScript(Me, "ShowError('Warning','Invalid store ');", False)
            txtStore.Focus()
            Return False
        End If
        If hdnStoreName.Value.ToUpper() <> txtStore.Value.ToUpper() Then
            _genfun.RunScript(Me, "ShowError('Warning','Invalid store ');", False)
            txtStore.Focus()
            Return False
        End If

        If Not _genfun.ConvertToDate(txtToDate.Value, ToDate, "dd/MM/yyyy") Then
            _genfun.RunScript(Me, "ShowError('Warning','Error in to date ');", False)
            txtToDate.Focus()
            Return False
        End If

        Return True
    End Function
#End Region

#Region "Save Click "

    Protected Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' Declared Object, so the call to result.StoreReqSlno below is late-bound.
        Dim result As Object
        Try
            If ValidatePage() Then
                result = SaveData()
                ' SaveData returns Nothing after a to-date parse failure or a logged exception. It
                ' returns "N" when no row is ticked, and otherwise whatever
                ' InsertRequisitionRequest returns.
                If IsNothing(result) Then
                    'Some error occured
                    _genfun.RunScript(Me, "ShowError('Error','Error cannot save');", False)
                Else
                    If result.ToString() = "N" Then
                        _genfun.RunScript(Me, "ShowError('Warning','No data to save');", False)
                        CType(RptrOutletRequisition.Items(0).FindControl("chkActive"), HtmlControls.HtmlInputCheckBox).Focus()
                    Else
                        ' Runs before Clear, while hdnStore still holds the store that SetReqDate
                        ' reads.
                        SetReqDate()
                        ' Puts the new requisition serial on the print button, so the client-side
                        ' print step can read it.
                        btnPrint.Attributes.Add("data-code", CStr(result.StoreReqSlno))
                        _genfun.RunScript(Me, "ShowError('Info','Data saved successfully');", False)
                        ' MsgButton_Click reads this on the next postback, when the user answers
                        ' the print prompt.
                        hdnActionState.Value = "Print"
                        _genfun.RunScript(Me, "UserMsgBox('Do you want to print ?','Print Confirmation');", False)
                        Clear()
                    End If
                End If

            Else
                _genfun.RunScript(Me, "LoadView();", True)
                Exit Sub
            End If

        Catch ex As Exception
            _genfun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
#End Region

#Region "Print Confirmation"
    ''' <summary>
    ''' Does nothing unless the last save set hdnActionState to "Print". Otherwise it fires a
    ''' client-side click on btnPrint.
    ''' </summary>
    Protected Sub MsgButton_Click(sender As Object, e As EventArgs) Handles MsgButton.Click
        If hdnActionState.Value = "Print" Then
            _genfun.RunScript(Me, "$('#btnPrint').trigger('click');", True)
        End If

    End Sub
#End Region

#Region "Save Data"
    ''' <summary>
    ''' Reads outlet, user name and user code from session, and takes its store and to date from the
    ''' page fields. Only ticked repeater rows become items.
    ''' </summary>
    Public Function SaveData() As Object
        Dim outletRequistion As New StoreNewRequisitionDto
        Dim Qoh As Double
        Dim RowIndex As Integer
        Dim outletStoreItem As StoreNewRequisItem
        Dim req_todt As Date
        Try


            outletRequistion.outletCode = Session("IndentOutletCode").ToString()
            outletRequistion.StoreRqsType = "P"
            outletRequistion.StoreReqPriority = "L"
            outletRequistion.StoreRqtBy = CStr(Session("UserName"))
            outletRequistion.StoreRqtTo = "S"
            outletRequistion.StoreCode = hdnStore.Value
            outletRequistion.UserCode = Session("UserCode").ToString()
            outletRequistion.StoreReqRemarks = "Auto Requisition"
            ' The to date parsed here becomes StoreAutoReqDate for the request.
            If Not _genfun.ConvertToDate(txtToDate.Value, req_todt, "dd/MM/yyyy") Then
                _genfun.RunScript(Me, "ShowError('Warning','Error in to date');", False)
                txtToDate.Focus()
                Return Nothing
            End If
            outletRequistion.StoreAutoReqDate = req_todt
            outletRequistion.StoreAutoReqType = "AUTO"

            With RptrOutletRequisition
                ' Each row is read through FindControl by fixed control IDs, so those IDs must
                ' match the repeater template.
                For RowIndex = 0 To RptrOutletRequisition.Items.Count - 1
                    If CType(.Items(RowIndex).FindControl("chkActive"), HtmlControls.HtmlInputCheckBox).Checked = True Then
                        outletStoreItem = New StoreNewRequisItem
                        outletStoreItem.Item_Code = CType(.Items(RowIndex).FindControl("hdnItCode"), HtmlControls.HtmlInputHidden).Value
                        ' CInt throws on a blank or non-numeric quantity. The Catch below logs it
                        ' and returns Nothing, which the caller shows as a generic save error.
                        outletStoreItem.Srn_Qty = CInt(CType(.Items(RowIndex).FindControl("hdnQty"), HtmlControls.HtmlInputHidden).Value)
                        ' The UOM quantity is always set equal to the requested quantity.
                        outletStoreItem.Uom_Qty = outletStoreItem.Srn_Qty
                        outletStoreItem.Uom_Type = "N"
                        ' Makes one quantity-on-hand call per ticked row. CDbl throws if the
                        ' result cannot convert to a number, and that ends in the same Catch path.
                        Qoh = CDbl(_IndentBLL.GetRequisitionQOH(hdnStore.Value, outletStoreItem.Item_Code))
                        If Not IsNothing(Qoh) Then
                            outletStoreItem.Srn_Qoh = CStr(IIf(IsDBNull(Qoh), "", Qoh))
                        End If
                        outletStoreItem.StoreReqRemarks = "Auto Requisition"
                        outletRequistion.ReqStoreItem.Add(outletStoreItem)
                    End If
                Next
            End With


            ' Nothing is inserted when no row is ticked. "N" tells btnSave_Click to warn instead.
            If outletRequistion.ReqStoreItem.Count > 0 Then
                Return _IndentBLL.InsertRequisitionRequest(outletRequistion)
            Else
                Return "N"
            End If

        Catch ex As Exception
            ' Logged here, as the caller only shows a generic save error.
            _genfun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return Nothing
        End Try
    End Function
#End Region

#Region "Set requisition date"
    ''' <summary>
    ''' Fills the proposed date range, disables the from date, then raises an Enter keydown on the
    ''' store box so its client-side key handler runs as if the user had pressed Enter.
    ''' </summary>
    Protected Sub btnSetDate_Click(sender As Object, e As EventArgs) Handles btnSetDate.Click
        SetReqDate()
        _genfun.RunScript(Me, "$('#txtFromDate').attr('disabled', true);", True)
        _genfun.RunScript(Me, "$('#txtStore').trigger($.Event('keydown', { keyCode: 13, which: 13 }));", True)
    End Sub
#End Region

End Class
