' A WinForms dialog for adding, editing or viewing a cheque print pattern record. On load,
' FormMode_ sets the title and decides which buttons and the active check box can be used, and in
' edit or view mode the row named by RowID_ is read into the text boxes. Saving first cleans and
' validates the name, then runs one of two transactions. In new mode it inserts the pattern with
' ten default controls and their property rows; in edit mode it updates only the pattern's name,
' description and active flag. A successful save closes or clears the form, then refreshes the
' opening selection form if it is still visible. Callers must set FormMode_, RowID_ and
' CalledForm_ before the form loads, because the load and save paths read them.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlClient.SqlConnection
Imports System.Windows.Forms

Imports DevComponents.DotNetBar

Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Treasury

Public Class TR_FrmNewChequePrintPattern

#Region "*** Variabel ***"
    ''' <summary>
    ''' Read by FormLoadEvents to configure the screen and by SaveData to choose between INSERT_ and
    ''' UPDATE_; view mode matches neither save branch, but both save buttons are disabled for it.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = Enums.FrmNewEditModes.FrmNewMode
    ''' <summary>
    ''' Key of the pattern being edited or viewed, and -1 by default for a new one. SHOW_INFO_ uses
    ''' it to load the row, UPDATE_ to target it, Validating_ passes it with the name to the
    ''' uniqueness check, and SaveData uses it to locate the row in the caller's grid. INSERT_ never
    ''' assigns the new key back here.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' Optional opener. After a save, SaveData refreshes it only when it is a
    ''' TR_FrmSelectChequePrintPattern; any other form type is ignored.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
#End Region

#Region "*** Buttons ***"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click

        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click

        SaveData(True)

    End Sub

#End Region

#Region "*** Form Events ***"

    ''' <summary>
    ''' Runs on every close, including the Me.Close issued by SaveData and btnExit, so settings are
    ''' persisted however the form is left.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        SaveSettings()
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts go through PerformClick, so they run the same handlers as the buttons:
    ''' Escape exits, F2 saves and clears, F3 saves and closes.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Select Case e.KeyCode

            Case Keys.Escape

                btnExit.PerformClick()

            Case Keys.F2

                btnSaveAndNew.PerformClick()

            Case Keys.F3

                btnSaveAndClose.PerformClick()

        End Select

    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        FormLoadEvents()
    End Sub

#End Region

#Region "*** TextBox Events ***"


    ''' <summary>
    ''' Enter in either text box moves focus forward. Handled and SuppressKeyPress stop the key from
    ''' reaching the box, and a Tab is then sent to advance to the next control in tab order.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, txtRowDesc.KeyDown

        Select Case e.KeyCode

            Case Keys.Enter

                e.Handled = True
                e.SuppressKeyPress = True

                SendKeys.Send("{TAB}")
        End Select

    End Sub

#End Region

#Region "*** Functions ***"

    ''' <summary>
    ''' Validates, saves according to FormMode_, then closes or clears, and finally refreshes the
    ''' caller. A False from validation or from the save function ends the method, so the form keeps
    ''' its data and the caller is not refreshed.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)


        If Not Validating_() Then Exit Sub

        Select Case FormMode_

            Case Enums.FrmNewEditModes.FrmNewMode
                If Not INSERT_() Then Exit Sub
            Case Enums.FrmNewEditModes.FrmEditMode
                If Not UPDATE_() Then Exit Sub
        End Select

        ' Me.Close does not leave this method, so the caller refresh below still runs after a
        ' save-and-close.
        If IsCloseAfterSave_ Then

            Me.Close()
        Else


            ' Only the text is cleared; RowID_ keeps its value, so in new mode it stays -1 and the
            ' next save is another insert.
            CLEAR_DATA_()

        End If

        ' The caller's grid is reloaded only when the opener is the selection form and is still
        ' visible.
        If Not IsNothing(CalledForm_) Then

            If TypeOf CalledForm_ Is TR_FrmSelectChequePrintPattern Then

                Dim frm As TR_FrmSelectChequePrintPattern

                frm = CalledForm_

                If frm.Visible Then

                    frm.Fill_Grid()

                    If FormMode_ = Enums.FrmNewEditModes.FrmEditMode Then


                        ' In edit mode the grid is searched for the RowID column equal to RowID_
                        ' so the edited row is found again after the reload. New mode skips this
                        ' because RowID_ is still -1.
                        frm.GridEX1.Find(frm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns False and focuses the name box on the first failed rule. The cleaned values are
    ''' written back into the boxes, so the user sees, and INSERT_ or UPDATE_ saves, the normalized
    ''' text.
    ''' </summary>
    Private Function Validating_() As Boolean


        ' Created without a transaction or connection argument; it is used only for the uniqueness
        ' query below.
        Dim CPP_ As New TR_ChequePrintPattern

        ' Blank removal and trimming happen before GetFarsi, so the Farsi conversion works on
        ' already trimmed text.
        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowName.Text = WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        ' An empty name is rejected before any database query is made.
        If txtRowName.Text.Trim = "" Then

            Msg.Err("نام الگو را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If

        ' The name is checked together with RowID_, so the same check serves both new mode (-1)
        ' and edit mode. A False result shows a duplicate-name error.
        If Not CPP_.IsUnique_RowName(txtRowName.Text.Trim, RowID_) Then

            Msg.Err("نام الگو تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Inserts the pattern row and then, for each of ten default controls, a control row and a
    ''' property row, all inside one transaction. Returns True only after a commit. Any failed
    ''' insert or exception leaves b_ False and shows the shared error.
    ''' </summary>
    Private Function INSERT_() As Boolean

        Dim b_ As Boolean = False

        ' Clears the shared error holder, so MsgErr below reports only what happened during this
        ' attempt.
        PublicVariables.Err_.ClearErr()

        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)

        Try

            Cn.Open()
            ' Every data object below is built with this transaction and connection, so the
            ' pattern and all its controls commit together or not at all.
            Dim tr As SqlTransaction = Cn.BeginTransaction


            '================================================
            '================================================
            '=== Insert in TR_ChequePrintPattern Table ===
            Dim UniqueIdentifierPattern As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            Dim ChequePrintPattern_ As New TR_ChequePrintPattern(tr, Cn)

            ' Stores the name, description and generated unique identifier together with fixed
            ' numeric and boolean defaults. A False result leaves through Exit Try, which skips
            ' Commit and keeps b_ False.
            If ChequePrintPattern_.Insert_(txtRowName.Text, 170, 90, 0, 0, 0, 0, False, True, txtRowDesc.Text, UniqueIdentifierPattern) = False Then _
                                                                                                                Exit Try
            ' The new pattern's key is found by looking up the unique identifier just generated,
            ' rather than taken from the insert. -1 is the fallback given to GetNumericValue, and
            ' the result becomes the parent key of every control inserted below.
            Dim patternID_ As Int64 = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_ChequePrintPattern", UniqueIdentifierPattern), -1D))
            '=== Insert in TR_ChequePrintPattern Table ===
            '================================================


            '================================================
            '================================================
            '=== Insert in TR_ChequePrintControls ===

            Dim ChequePrintControls As New TR_ChequePrintControls(tr, Cn)
            ' One control object and one property object are reused for all ten controls.
            Dim ChequePrintControlsProperty As New TR_ChequePrintControlsProperty(tr, Cn)

            ' Starts at 0 and is set to 10 before the first control. Each later control adds
            ' decimal_ArtefaayeMozooTozihat + 5 = 25, which gives 10, 35, 60, 85, 110, 135, 160,
            ' 185, 210 and 235 for the ten controls in order.
            Dim defaultDimension As Int32 = 0
            Dim decimal_ShomareDarSateSefr As Int32 = 100
            Dim decimal_BeTakiFooter As Int32 = 100
            Dim decimal_ArtefaayeMozooTozihat As Int32 = 20

            ' Font name, style and GDI charset are copied from this form's font, but the size is
            ' fixed at 8 for every control.
            Dim FontName As String = Me.Font.Name
            Dim FontSize As Decimal = 8
            Dim FontStyle__ As Int32 = Me.Font.Style
            Dim FontGDICharSet As Int32 = Me.Font.GdiCharSet
            ' Colors are stored as "R,G,B" strings.
            Dim BackColor As String = "0,0,0"
            Dim ForeColor As String = "255,255,255"
            ' The Boolean True is converted to the string "True" when it is assigned to these
            ' String variables.
            Dim vahedSelected As String = True
            Dim selected As String = True
            ' RowOrder, the alignment, module, function name and control name keep the same values
            ' for all ten controls; only ControlText and defaultDimension change between them.
            Dim RowOrder As Int32 = 1
            Dim ControlText As String = ""
            Dim ControlAlignment As Int32 = 32
            Dim ControlModul As String = ""
            Dim ControlFunctionName As String = ""
            Dim ControlName_ As String = ""
            defaultDimension = 10

            '=== Insert in TR_ChequePrintControls ===

            '=== FDate
            Dim uniqueIdentifier_Controls_ As String
            ' Reused for each control: set from the lookup after the control row is inserted, then
            ' passed as the parent of that control's property row.
            Dim ControlID_ As Int64
            Dim uniqueIdentifier_ControlsProperty_ As String


            ' The sample text for the date control is the current Farsi date string.
            ControlText = WelmeviaLibrary.FarsiDate.strFarsiDate

            '*****************************
            uniqueIdentifier_Controls_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            ' The same three steps repeat for every control, in this order: insert the control row
            ' under patternID_ with its key and caption, look up its key by the unique identifier,
            ' then insert the property row. The property insert depends on the key found by the
            ' lookup, so these steps cannot be reordered.
            If ChequePrintControls.Insert_("FDate", patternID_, "تاریخ", "", uniqueIdentifier_Controls_) = False Then Exit Try
            ControlID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_ChequePrintControls", uniqueIdentifier_Controls_), -1D))

            '******************************
            uniqueIdentifier_ControlsProperty_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            ' The property row receives the running position, the shared layout numbers, font,
            ' colors, flags and this control's sample text. Each control gets a fresh unique
            ' identifier.
            If ChequePrintControlsProperty.Insert_(ControlID_, defaultDimension _
                , decimal_ShomareDarSateSefr, decimal_BeTakiFooter, decimal_ArtefaayeMozooTozihat, FontName, FontSize _
                , FontStyle__, FontGDICharSet, BackColor, ForeColor, vahedSelected, selected, RowOrder, ControlText, ControlAlignment _
                , ControlModul, ControlFunctionName, ControlName_, uniqueIdentifier_ControlsProperty_) = False Then Exit Try
            '*****************************
            '=== FDate


            '=== FDateHorof
            defaultDimension = defaultDimension + decimal_ArtefaayeMozooTozihat + 5


            ' Derived from the same current Farsi date string, converted by
            ' Get_FDate_Return_Horof.
            ControlText = WelmeviaLibrary.FarsiDate.Get_FDate_Return_Horof(WelmeviaLibrary.FarsiDate.strFarsiDate)

            '*****************************
            uniqueIdentifier_Controls_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If ChequePrintControls.Insert_("FDateHorof", patternID_, "تاریخ به حروف", "", uniqueIdentifier_Controls_) = False Then Exit Try
            ControlID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_ChequePrintControls", uniqueIdentifier_Controls_), -1D))

            '******************************
            uniqueIdentifier_ControlsProperty_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If ChequePrintControlsProperty.Insert_(ControlID_, defaultDimension _
                , decimal_ShomareDarSateSefr, decimal_BeTakiFooter, decimal_ArtefaayeMozooTozihat, FontName, FontSize _
                , FontStyle__, FontGDICharSet, BackColor, ForeColor, vahedSelected, selected, RowOrder, ControlText, ControlAlignment _
                , ControlModul, ControlFunctionName, ControlName_, uniqueIdentifier_ControlsProperty_) = False Then Exit Try
            '*****************************
            '=== FDateHorof


            '=== PriceR
            defaultDimension = defaultDimension + decimal_ArtefaayeMozooTozihat + 5

            ' Formats 1,000,000 with group separators from the current culture, giving "1,000,000"
            ' where the separator is a comma. The stored control key is "Price".
            ControlText = (1000000D).ToString("#,##")


            '*****************************
            uniqueIdentifier_Controls_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If ChequePrintControls.Insert_("Price", patternID_, "مبلغ چک", "", uniqueIdentifier_Controls_) = False Then Exit Try
            ControlID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_ChequePrintControls", uniqueIdentifier_Controls_), -1D))

            '******************************
            uniqueIdentifier_ControlsProperty_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If ChequePrintControlsProperty.Insert_(ControlID_, defaultDimension _
                , decimal_ShomareDarSateSefr, decimal_BeTakiFooter, decimal_ArtefaayeMozooTozihat, FontName, FontSize _
                , FontStyle__, FontGDICharSet, BackColor, ForeColor, vahedSelected, selected, RowOrder, ControlText, ControlAlignment _
                , ControlModul, ControlFunctionName, ControlName_, uniqueIdentifier_ControlsProperty_) = False Then Exit Try
            '*****************************
            '=== PriceR


            '=== PricePerferazh
            defaultDimension = defaultDimension + decimal_ArtefaayeMozooTozihat + 5

            ' Uses the same formatted sample amount as the Price control.
            ControlText = (1000000D).ToString("#,##")


            '*****************************
            uniqueIdentifier_Controls_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If ChequePrintControls.Insert_("PricePerferazh", patternID_, "پرفراژ مبلغ چک", "", uniqueIdentifier_Controls_) = False Then Exit Try
            ControlID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_ChequePrintControls", uniqueIdentifier_Controls_), -1D))

            '******************************
            uniqueIdentifier_ControlsProperty_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If ChequePrintControlsProperty.Insert_(ControlID_, defaultDimension _
                , decimal_ShomareDarSateSefr, decimal_BeTakiFooter, decimal_ArtefaayeMozooTozihat, FontName, FontSize _
                , FontStyle__, FontGDICharSet, BackColor, ForeColor, vahedSelected, selected, RowOrder, ControlText, ControlAlignment _
                , ControlModul, ControlFunctionName, ControlName_, uniqueIdentifier_ControlsProperty_) = False Then Exit Try
            '*****************************
            '=== PricePerferazh


            '=== PriceHorofRial
            defaultDimension = defaultDimension + decimal_ArtefaayeMozooTozihat + 5

            ' Converts the sample amount to words with Fa_Money and appends the rial unit.
            ControlText = Fa_Money.Fa_Money("1000000") & " ریال "


            '*****************************
            uniqueIdentifier_Controls_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If ChequePrintControls.Insert_("PriceHorofRial", patternID_, "مبلغ چک به حروف و ریال", "", uniqueIdentifier_Controls_) = False Then Exit Try
            ControlID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_ChequePrintControls", uniqueIdentifier_Controls_), -1D))

            '******************************
            uniqueIdentifier_ControlsProperty_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If ChequePrintControlsProperty.Insert_(ControlID_, defaultDimension _
                , decimal_ShomareDarSateSefr, decimal_BeTakiFooter, decimal_ArtefaayeMozooTozihat, FontName, FontSize _
                , FontStyle__, FontGDICharSet, BackColor, ForeColor, vahedSelected, selected, RowOrder, ControlText, ControlAlignment _
                , ControlModul, ControlFunctionName, ControlName_, uniqueIdentifier_ControlsProperty_) = False Then Exit Try
            '*****************************
            '=== PriceHorofRial


            '=== PriceHorofToman
            defaultDimension = defaultDimension + decimal_ArtefaayeMozooTozihat + 5

            ' The toman sample, 100000, is one tenth of the rial sample, matching the ten-rial
            ' toman.
            ControlText = Fa_Money.Fa_Money("100000") & " تومان "


            '*****************************
            uniqueIdentifier_Controls_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If ChequePrintControls.Insert_("PriceHorofToman", patternID_, "مبلغ چک به حروف و تومان", "", uniqueIdentifier_Controls_) = False Then Exit Try
            ControlID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_ChequePrintControls", uniqueIdentifier_Controls_), -1D))

            '******************************
            uniqueIdentifier_ControlsProperty_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If ChequePrintControlsProperty.Insert_(ControlID_, defaultDimension _
                , decimal_ShomareDarSateSefr, decimal_BeTakiFooter, decimal_ArtefaayeMozooTozihat, FontName, FontSize _
                , FontStyle__, FontGDICharSet, BackColor, ForeColor, vahedSelected, selected, RowOrder, ControlText, ControlAlignment _
                , ControlModul, ControlFunctionName, ControlName_, uniqueIdentifier_ControlsProperty_) = False Then Exit Try
            '*****************************
            '=== PriceHorofToman


            '=== DarVajh
            defaultDimension = defaultDimension + decimal_ArtefaayeMozooTozihat + 5

            ControlText = "در وجه"


            '*****************************
            uniqueIdentifier_Controls_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If ChequePrintControls.Insert_("DarVajh", patternID_, "در وجه", "", uniqueIdentifier_Controls_) = False Then Exit Try
            ControlID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_ChequePrintControls", uniqueIdentifier_Controls_), -1D))

            '******************************
            uniqueIdentifier_ControlsProperty_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If ChequePrintControlsProperty.Insert_(ControlID_, defaultDimension _
                , decimal_ShomareDarSateSefr, decimal_BeTakiFooter, decimal_ArtefaayeMozooTozihat, FontName, FontSize _
                , FontStyle__, FontGDICharSet, BackColor, ForeColor, vahedSelected, selected, RowOrder, ControlText, ControlAlignment _
                , ControlModul, ControlFunctionName, ControlName_, uniqueIdentifier_ControlsProperty_) = False Then Exit Try
            '*****************************
            '=== DarVajh


            '=== HavaleKard
            defaultDimension = defaultDimension + decimal_ArtefaayeMozooTozihat + 5

            ' Sample text for this control is a run of X characters.
            ControlText = "XXXXXXXXXXXXXXX"


            '*****************************
            uniqueIdentifier_Controls_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If ChequePrintControls.Insert_("HavaleKard", patternID_, "خط زدن حواله کرد", "", uniqueIdentifier_Controls_) = False Then Exit Try
            ControlID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_ChequePrintControls", uniqueIdentifier_Controls_), -1D))

            '******************************
            uniqueIdentifier_ControlsProperty_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If ChequePrintControlsProperty.Insert_(ControlID_, defaultDimension _
                , decimal_ShomareDarSateSefr, decimal_BeTakiFooter, decimal_ArtefaayeMozooTozihat, FontName, FontSize _
                , FontStyle__, FontGDICharSet, BackColor, ForeColor, vahedSelected, selected, RowOrder, ControlText, ControlAlignment _
                , ControlModul, ControlFunctionName, ControlName_, uniqueIdentifier_ControlsProperty_) = False Then Exit Try
            '*****************************
            '=== HavaleKard


            '=== FixDesc
            defaultDimension = defaultDimension + decimal_ArtefaayeMozooTozihat + 5

            ' The caption text itself is used as the sample for this control and for ParamDesc.
            ControlText = "توضیحات ثابت"


            '*****************************
            uniqueIdentifier_Controls_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If ChequePrintControls.Insert_("FixDesc", patternID_, "توضیحات ثابت", "", uniqueIdentifier_Controls_) = False Then Exit Try
            ControlID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_ChequePrintControls", uniqueIdentifier_Controls_), -1D))

            '******************************
            uniqueIdentifier_ControlsProperty_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If ChequePrintControlsProperty.Insert_(ControlID_, defaultDimension _
                , decimal_ShomareDarSateSefr, decimal_BeTakiFooter, decimal_ArtefaayeMozooTozihat, FontName, FontSize _
                , FontStyle__, FontGDICharSet, BackColor, ForeColor, vahedSelected, selected, RowOrder, ControlText, ControlAlignment _
                , ControlModul, ControlFunctionName, ControlName_, uniqueIdentifier_ControlsProperty_) = False Then Exit Try
            '*****************************
            '=== FixDesc


            '=== ParamDesc
            defaultDimension = defaultDimension + decimal_ArtefaayeMozooTozihat + 5

            ControlText = "توضیحات متغیر"


            '*****************************
            uniqueIdentifier_Controls_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If ChequePrintControls.Insert_("ParamDesc", patternID_, "توضیحات متغیر", "", uniqueIdentifier_Controls_) = False Then Exit Try
            ControlID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_ChequePrintControls", uniqueIdentifier_Controls_), -1D))

            '******************************
            uniqueIdentifier_ControlsProperty_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If ChequePrintControlsProperty.Insert_(ControlID_, defaultDimension _
                , decimal_ShomareDarSateSefr, decimal_BeTakiFooter, decimal_ArtefaayeMozooTozihat, FontName, FontSize _
                , FontStyle__, FontGDICharSet, BackColor, ForeColor, vahedSelected, selected, RowOrder, ControlText, ControlAlignment _
                , ControlModul, ControlFunctionName, ControlName_, uniqueIdentifier_ControlsProperty_) = False Then Exit Try
            '*****************************
            '=== ParamDesc

            '=== Insert in TR_ChequePrintControls ===
            '================================================
            '================================================


            tr.Commit()
            ' Set only after Commit succeeds, so any earlier exit returns False.
            b_ = True

        Catch ex As Exception

            ' Exceptions from opening, inserting or committing are kept in the shared error
            ' holder, so MsgErr below can show them.
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message

        Finally

        End Try

        ' Closing a connection that still has an uncommitted transaction rolls that transaction
        ' back, which undoes the partial inserts after an Exit Try or an exception.
        If Cn.State = ConnectionState.Open Then Cn.Close()

        ' Shown whenever b_ stays False, whether the cause was an exception or an insert returning
        ' False.
        If Not b_ Then ERP_Common.PublicVariables.Err_.MsgErr()

        Return b_

    End Function

    ''' <summary>
    ''' Updates only the pattern row, inside its own transaction; the control and property rows
    ''' created by INSERT_ are not touched. Error handling and the return value follow the same
    ''' pattern as INSERT_.
    ''' </summary>
    Private Function UPDATE_() As Boolean

        Dim b_ As Boolean = False

        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)

        Try

            Cn.Open()
            Dim tr As SqlTransaction = Cn.BeginTransaction

            '=== Update in TR_ChequePrintPattern Table ===

            Dim RowPattern_ As New TR_ChequePrintPattern(tr, Cn)

            ' Only the description is trimmed here; the name was already trimmed and normalized by
            ' Validating_. The active flag comes from chkIsActive, which is visible only outside
            ' new mode.
            If RowPattern_.Update_2(RowID_, txtRowName.Text, txtRowDesc.Text.Trim, chkIsActive.Checked) = False Then Exit Try

            '=== Update in TR_ChequePrintPattern Table ===

            '================================================


            tr.Commit()
            b_ = True

        Catch ex As Exception

            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message

        Finally

        End Try

        If Cn.State = ConnectionState.Open Then Cn.Close()

        If Not b_ Then ERP_Common.PublicVariables.Err_.MsgErr()

        Return b_

    End Function

    ''' <summary>
    ''' Loads the pattern keyed by RowID_ into the controls. If no row comes back, the boxes and
    ''' check box keep their current values. Null columns fall back to "" or False.
    ''' </summary>
    Private Sub SHOW_INFO_()

        Dim ChequePrintPattern_ As New TR_ChequePrintPattern
        Dim dt_ As New DataTable

        dt_ = ChequePrintPattern_.Select_By_RowID(RowID_)

        If dt_.Rows.Count > 0 Then

            txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0)("RowName"), "")
            txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0)("RowDesc"), "")
            chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(dt_.Rows(0)("IsActive"), False)

        End If

        dt_ = Nothing
        ChequePrintPattern_ = Nothing

    End Sub

    ''' <summary>
    ''' Runs once on load. It sets field length limits, then adjusts the screen by FormMode_, then
    ''' applies the minimum size, access rights and saved settings, in that order.
    ''' </summary>
    Private Sub FormLoadEvents()
        ' Limits input length to 100 characters for the name and 500 for the description.
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500

        Fill_Combo()

        Select Case FormMode_

            Case Enums.FrmNewEditModes.FrmNewMode

                Me.Text = "افزودن الگوی چاپ چک"
                ' A new pattern has no active flag to edit, so the check box is hidden.
                chkIsActive.Visible = False

            Case Enums.FrmNewEditModes.FrmEditMode

                Me.Text = "ویرایش الگوی چاپ چک"
                ' Saving and clearing in edit mode would leave RowID_ on the edited row, so a
                ' second save would overwrite that same row; the button is disabled to prevent
                ' this.
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                SHOW_INFO_()

            ' View mode makes both text boxes read-only, removes them from tab order, shades them
            ' and disables the check box. Both save buttons are disabled.
            Case Enums.FrmNewEditModes.FrmViewMode

                Me.Text = "مشاهده الگوی چاپ چک"
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                txtRowName.ReadOnly = True
                txtRowName.TabStop = False
                txtRowName.BackColor = SystemColors.Info

                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = SystemColors.Info

                chkIsActive.Enabled = False

                SHOW_INFO_()

        End Select

        ' Taken after the mode-specific setup, so the user cannot shrink the window below its
        ' opening size.
        Me.MinimumSize = Me.Size

        SetUserAccess()

        LoadSettings()
    End Sub

    ''' <summary>
    ''' Resets only the two text boxes for the next entry. chkIsActive and RowID_ are left as they
    ''' are, and focus returns to the name box.
    ''' </summary>
    Private Sub CLEAR_DATA_()

        txtRowName.Text = ""
        txtRowDesc.Text = ""

        txtRowName.Focus()

    End Sub

    Private Sub Fill_Combo()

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
