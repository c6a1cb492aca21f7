' A form that hosts the AC_ucAutoDoc1 user control to view, edit or regenerate the accounting
' document built from one purchase, purchase-return, sale or sale-return invoice. The caller sets
' FormMode_, AC_Fix_AutoDoc_ID, AutoDocID and the AllowEdit and visibility properties before the
' form loads. FormLoadEvents copies those values into the control and calls its UserControl_Load,
' and SHOW_INFO_ fills two header text boxes from the invoice row. Regeneration runs in one SQL
' transaction: it first deletes the existing detail rows, then rebuilds them through the
' AC_AutoDoc method that matches the document kind.
Imports ERP_Common
Imports ERP_DatabaseLayer


Public Class AC_FrmEditDocH_AutoDoc

    ''' <summary>
    ''' Chooses the title, whether the regenerate button is shown and whether invoice info is
    ''' loaded. The default None gives an empty title, hides the button and skips SHOW_INFO_.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.None

    Public CalledForm_ As Windows.Forms.Form = Nothing

    ''' <summary>
    ''' Kind of source document. Only the four invoice kinds in the Select Case blocks below get
    ''' header text or a rebuild.
    ''' </summary>
    Private AC_Fix_AutoDoc_ID_ As Enums.AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.AutoPayReceiveCheque_0
    Public Property AC_Fix_AutoDoc_ID() As Enums.AC_Fix_AutoDoc
        Get
            Return AC_Fix_AutoDoc_ID_
        End Get
        Set(ByVal Value As Enums.AC_Fix_AutoDoc)
            AC_Fix_AutoDoc_ID_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Row ID of the source invoice, passed to Select_By_RowID and to the AC_AutoDoc rebuild calls.
    ''' It stays -1 until the caller sets it.
    ''' </summary>
    Private AutoDocID_ As Long = -1
    Public Property AutoDocID() As Long
        Get
            Return AutoDocID_
        End Get
        Set(ByVal Value As Long)
            AutoDocID_ = Value
        End Set
    End Property

    ''' <summary>
    ''' The AllowEdit flags here and below reach the user control only once, in FormLoadEvents, so
    ''' they must be set before the form is shown. Later changes are not forwarded.
    ''' </summary>
    Private AllowEditAC_AccountFloat_ID_ As Boolean = False
    Public Property AllowEditAC_AccountFloat_ID() As Boolean
        Get
            Return AllowEditAC_AccountFloat_ID_
        End Get
        Set(ByVal Value As Boolean)
            AllowEditAC_AccountFloat_ID_ = Value
        End Set
    End Property

    Private AllowEditAC_AccountTree_ID_ As Boolean = False
    Public Property AllowEditAC_AccountTree_ID() As Boolean
        Get
            Return AllowEditAC_AccountTree_ID_
        End Get
        Set(ByVal Value As Boolean)
            AllowEditAC_AccountTree_ID_ = Value
        End Set
    End Property

    Private AllowEditAC_ExpenseCenter_ID_ As Boolean = False
    Public Property AllowEditAC_ExpenseCenter_ID() As Boolean
        Get
            Return AllowEditAC_ExpenseCenter_ID_
        End Get
        Set(ByVal Value As Boolean)
            AllowEditAC_ExpenseCenter_ID_ = Value
        End Set
    End Property

    Private AllowEditAC_Project_ID_ As Boolean = False
    Public Property AllowEditAC_Project_ID() As Boolean
        Get
            Return AllowEditAC_Project_ID_
        End Get
        Set(ByVal Value As Boolean)
            AllowEditAC_Project_ID_ = Value
        End Set
    End Property

    Private AllowEditBedTot_ As Boolean = False
    Public Property AllowEditBedTot() As Boolean
        Get
            Return AllowEditBedTot_
        End Get
        Set(ByVal Value As Boolean)
            AllowEditBedTot_ = Value
        End Set
    End Property

    Private AllowEditBesTot_ As Boolean = False
    Public Property AllowEditBesTot() As Boolean
        Get
            Return AllowEditBesTot_
        End Get
        Set(ByVal Value As Boolean)
            AllowEditBesTot_ = Value
        End Set
    End Property

    Private AllowEditInGrid_ As Boolean = False
    Public Property AllowEditInGrid() As Boolean
        Get
            Return AllowEditInGrid_
        End Get
        Set(ByVal Value As Boolean)
            AllowEditInGrid_ = Value
        End Set
    End Property

    Private AllowEditRowDesc_ As Boolean = False
    Public Property AllowEditRowDesc() As Boolean
        Get
            Return AllowEditRowDesc_
        End Get
        Set(ByVal Value As Boolean)
            AllowEditRowDesc_ = Value
        End Set
    End Property

    Private btnPreferAccountTreesBySystem_Visible_ As Boolean = False
    Public Property btnPreferAccountTreesBySystem_Visible() As Boolean
        Get
            Return btnPreferAccountTreesBySystem_Visible_
        End Get
        Set(ByVal Value As Boolean)
            btnPreferAccountTreesBySystem_Visible_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to True, but FormLoadEvents overwrites it for the None, Edit and View modes, so a
    ''' value set by the caller survives only for other modes.
    ''' </summary>
    Private btnReCreateAutoDoc_Visible_ As Boolean = True
    Public Property btnReCreateAutoDoc_Visible() As Boolean
        Get
            Return btnReCreateAutoDoc_Visible_
        End Get
        Set(ByVal Value As Boolean)
            btnReCreateAutoDoc_Visible_ = Value
        End Set
    End Property

#Region "Form Events"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Escape goes through the exit button, so closing takes the same path, including SaveSettings
    ''' in FormClosing. F2 and F3 are caught but do nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
            Case Keys.F3
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
#End Region

#Region "Form Events Method"

    ''' <summary>
    ''' Rebuilds the accounting document, but only after the control's data passes IsValid_DocData
    ''' and the user answers yes to the prompt.
    ''' </summary>
    Private Sub AC_ucAutoDoc1_ReCreateAutoDoc_Click() Handles AC_ucAutoDoc1.ReCreateAutoDoc_Click
        If Not AC_ucAutoDoc1.IsValid_DocData Then Exit Sub
        If WelmeviaLibrary.Msg.Question("آیا سند حسابداری از نو صادر شود", "صدور مجدد سند حسابداری") = MsgBoxResult.No Then Exit Sub

        ' Clears any earlier error so the message shown at the end reflects this run only.
        Err_.ClearErr()

        ' Cancel_ becomes True only after Commit, so here it marks success. Any Exit Try or
        ' exception leaves it False, and the error is then shown through Err_.MsgErr.
        Dim Cancel_ As Boolean = False
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Try
            Cn_.Open()
            Dim Trans_ As SqlClient.SqlTransaction

            ' The delete and the rebuild share this transaction and connection, so the delete
            ' takes effect only if Commit is reached.
            Trans_ = Cn_.BeginTransaction
            Dim AccountingAutoDoc_ As New Accounting.AC_AutoDoc(Trans_, Cn_)
            Dim DocD_ As New Accounting.AC_DocD(Trans_, Cn_)
            ' Deletes the existing detail rows for this kind and invoice ID. A False result skips
            ' both the rebuild and the commit.
            If DocD_.Delete_3(AC_Fix_AutoDoc_ID_, AutoDocID_) = False Then Exit Try

            ' Each invoice kind calls its own rebuild in EditMode with the control's current
            ' AC_DocH_ID. A kind not listed here reaches Commit with only the delete done.
            Select Case AC_Fix_AutoDoc_ID_
                Case Enums.AC_Fix_AutoDoc.AutoPurchaseInvoice_30
                    If AccountingAutoDoc_.PR_InvoiceH_1(AutoDocID_, AC_ucAutoDoc1.AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.EditMode) = False Then Exit Try
                Case Enums.AC_Fix_AutoDoc.AutoPurchaseInvoiceBack_31
                    If AccountingAutoDoc_.PR_InvoiceReturnH_1(AutoDocID_, AC_ucAutoDoc1.AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.EditMode) = False Then Exit Try
                Case Enums.AC_Fix_AutoDoc.AutoSaleInvoice_32
                    If AccountingAutoDoc_.SL_InvoiceH_1(AutoDocID_, AC_ucAutoDoc1.AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.EditMode) = False Then Exit Try
                Case Enums.AC_Fix_AutoDoc.AutoSaleInvoiceBack_33
                    If AccountingAutoDoc_.SL_InvoiceReturnH_1(AutoDocID_, AC_ucAutoDoc1.AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.EditMode) = False Then Exit Try
            End Select

            Trans_.Commit()
            Cancel_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        Finally

        End Try
        ' Closing after the Try means the connection is closed on success, on early exit and after
        ' an exception alike.
        If Cn_.State = ConnectionState.Open Then Cn_.Close()

        If Cancel_ = True Then
            ' The control reloads so it shows the rebuilt rows. If it then reports an AC_DocH_ID
            ' of -1, its regenerate button is hidden.
            AC_ucAutoDoc1.RefreshData()
            If AC_ucAutoDoc1.AC_DocH_ID = -1 Then AC_ucAutoDoc1.btnReCreateAutoDoc_Visible = False
            WelmeviaLibrary.Msg.Info("عملیات با موفقیت انجام شد")
        Else
            Err_.MsgErr()
        End If
    End Sub

    ''' <summary>
    ''' Sets txtINFO_1 to a label for the document kind and txtINFO_2 to the invoice's DocNo and
    ''' FDate, taken from the matching Select_By_RowID. If no row comes back, txtINFO_2 keeps its
    ''' previous text. An exception is reported through Err_.MsgErr.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim IsValidData_ As Boolean = False
        Err_.ClearErr()
        Try
            Select Case AC_Fix_AutoDoc_ID_
                Case Enums.AC_Fix_AutoDoc.AutoPurchaseInvoice_30
                    txtINFO_1.Text = "فاکتور خرید"
                    Dim DT_ As DataTable
                    Dim PR_InvoiceH_ As New Purchase.PR_InvoiceH()
                    DT_ = New DataTable
                    DT_ = PR_InvoiceH_.Select_By_RowID(AutoDocID_)
                    If DT_.Rows.Count > 0 Then
                        ' Only the first row is read. DocNo and FDate must exist as columns in the
                        ' returned table, otherwise the indexer throws and the catch reports it.
                        Dim DocNo_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_.Rows(0)("DocNo"), "")
                        Dim FDate_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_.Rows(0)("FDate"), "")
                        txtINFO_2.Text = "شماره : " & DocNo_ & " تاریخ : " & FDate_
                    End If
                Case Enums.AC_Fix_AutoDoc.AutoPurchaseInvoiceBack_31
                    txtINFO_1.Text = "فاکتور برگشت از خرید"
                    Dim DT_ As DataTable
                    Dim PR_InvoiceReturnH_ As New Purchase.PR_InvoiceReturnH()
                    DT_ = New DataTable
                    DT_ = PR_InvoiceReturnH_.Select_By_RowID(AutoDocID_)
                    If DT_.Rows.Count > 0 Then
                        Dim DocNo_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_.Rows(0)("DocNo"), "")
                        Dim FDate_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_.Rows(0)("FDate"), "")
                        txtINFO_2.Text = "شماره : " & DocNo_ & " تاریخ : " & FDate_
                    End If
                Case Enums.AC_Fix_AutoDoc.AutoSaleInvoice_32
                    txtINFO_1.Text = "فاکتور فروش"
                    Dim DT_ As DataTable
                    Dim SL_InvoiceH_ As New Sale.SL_InvoiceH()
                    DT_ = New DataTable
                    DT_ = SL_InvoiceH_.Select_By_RowID(AutoDocID_)
                    If DT_.Rows.Count > 0 Then
                        Dim DocNo_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_.Rows(0)("DocNo"), "")
                        Dim FDate_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_.Rows(0)("FDate"), "")
                        txtINFO_2.Text = "شماره : " & DocNo_ & " تاریخ : " & FDate_
                    End If
                Case Enums.AC_Fix_AutoDoc.AutoSaleInvoiceBack_33
                    txtINFO_1.Text = "فاکتور برگشت از فروش"
                    Dim DT_ As DataTable
                    Dim SL_InvoiceReturnH_ As New Sale.SL_InvoiceReturnH()
                    DT_ = New DataTable
                    DT_ = SL_InvoiceReturnH_.Select_By_RowID(AutoDocID_)
                    If DT_.Rows.Count > 0 Then
                        Dim DocNo_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_.Rows(0)("DocNo"), "")
                        Dim FDate_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_.Rows(0)("FDate"), "")
                        txtINFO_2.Text = "شماره : " & DocNo_ & " تاریخ : " & FDate_
                    End If
            End Select
            IsValidData_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        Finally

        End Try

        If IsValidData_ = False Then
            Err_.MsgErr()
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. The mode sets btnReCreateAutoDoc_Visible_ first, then every property is
    ''' pushed into the control before UserControl_Load so the control loads with those values.
    ''' </summary>
    Private Sub FormLoadEvents()
        Select Case FormMode_
            Case Enums.FrmNewEditModes.None
                Me.Text = ""
                btnReCreateAutoDoc_Visible_ = False
            Case Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش سند حسابداری"
                btnReCreateAutoDoc_Visible_ = True
                SHOW_INFO_()
            Case Enums.FrmNewEditModes.View
                Me.Text = "مشاهده سند حسابداری"
                btnReCreateAutoDoc_Visible_ = False
                SHOW_INFO_()
        End Select

        '####################################
        With AC_ucAutoDoc1
            .AC_Fix_AutoDoc_ID = AC_Fix_AutoDoc_ID_
            .AutoDocID = AutoDocID_
            .AllowEditAC_AccountFloat_ID = AllowEditAC_AccountFloat_ID_
            .AllowEditAC_AccountTree_ID = AllowEditAC_AccountTree_ID_
            .AllowEditAC_ExpenseCenter_ID = AllowEditAC_ExpenseCenter_ID_
            .AllowEditAC_Project_ID = AllowEditAC_Project_ID_
            .AllowEditBedTot = AllowEditBedTot_
            .AllowEditBesTot = AllowEditBesTot_
            .AllowEditInGrid = AllowEditInGrid_
            .AllowEditRowDesc = AllowEditRowDesc_
            .btnPreferAccountTreesBySystem_Visible = btnPreferAccountTreesBySystem_Visible_
            .btnReCreateAutoDoc_Visible = btnReCreateAutoDoc_Visible_
            .UserControl_Load()
        End With
        ' MinimumSize takes the size at load time, so the user can enlarge the form but cannot
        ' shrink it below its opening size.
        MinimumSize = Me.Size

        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub CLEAR_DATA_()

    End Sub

    Private Sub LoadSettings()
        Try

        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        Try

        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub
#End Region


End Class
