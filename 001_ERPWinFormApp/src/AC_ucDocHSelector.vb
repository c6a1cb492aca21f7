' A user control for picking the accounting document header that other entries are attached to. A
' combo box offers three modes: create a new document, select an existing one, or resolve one
' automatically. The selected index drives which fields are editable or visible, what
' IsValid_DocData checks and which ID the caller gets back. AC_DocH_ID_ is shared state that is
' set by the selection dialog, cleared on mode changes, and read by the view, validation and
' display routines. In automatic mode, the caller is expected to call
' Get_Ac_DocH_ID_IN_AutomaticMode to find or create the day's document for the configured system.
Imports ERP_Common.PublicVariables, ERP_Common.Enums, ERP_Common.Resource_Functions
Imports ERP_DatabaseLayer.General, ERP_DatabaseLayer.Accounting
Imports WelmeviaLibrary
Imports WelmeviaLibrary.FarsiDate, WelmeviaLibrary.AmirConverter, WelmeviaLibrary.WelmeviaValidation

Public Class AC_ucDocHSelector

#Region " Properties "

    Public Enum DocMode
        سند_جدید
        انتخاب_سند
        اتوماتیک
    End Enum

    Public Property cboDocH_SelectedIndex() As Integer
        Get
            Return cboDocH.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            cboDocH.SelectedIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the selected document header's row ID; -1 means no document is chosen, and the other
    ''' members test for that value.
    ''' </summary>
    Private AC_DocH_ID_ As Long = -1
    Public Property AC_DocH_ID() As Long
        Get
            Return AC_DocH_ID_
        End Get
        Set(ByVal value As Long)
            AC_DocH_ID_ = value
        End Set
    End Property

    Public Property DocNo() As Double
        Get
            ' Non-numeric text in the box yields 0 rather than an error.
            Return GetNumericValue(txtDocNo.Text, 0D)
        End Get
        Set(ByVal value As Double)
            txtDocNo.Text = value.ToString
        End Set
    End Property

    Public Property FDate() As String
        Get
            Return ucFDate.Value
        End Get
        Set(ByVal value As String)
            ucFDate.Value = value
        End Set
    End Property

    Public Property RowDesc() As String
        Get
            Return txtRowDesc.Text
        End Get
        Set(ByVal value As String)
            txtRowDesc.Text = value
        End Set
    End Property

    Public ReadOnly Property CreateDocMode() As DocMode
        Get
            ' Any index outside 0–2, such as -1 when nothing is selected, falls through to the
            ' new-document default.
            Dim Mode As DocMode = DocMode.سند_جدید
            Select Case cboDocH.SelectedIndex
                Case 0
                    Mode = DocMode.سند_جدید
                Case 1
                    Mode = DocMode.انتخاب_سند
                Case 2
                    Mode = DocMode.اتوماتیک
            End Select
            Return Mode
        End Get
    End Property

    Public ReadOnly Property IsValid_DocData() As Boolean
        Get
            ' Every Exit Property below returns the implicit property value, which is False for a
            ' Boolean, so only reaching the end of the Select yields True.
            Dim qFlag As Boolean = False

            Dim o_AC_DocH As New AC_DocH
            Select Case cboDocH.SelectedIndex
                Case 0
                    'ایجاد سند جدید
                    If Not IsNumeric(txtDocNo.Text) Then
                        Msg.Err("شماره سند صحیح نمی باشد", "خطا")
                        txtDocNo.Focus()
                        Exit Property
                    End If
                    ' The text has already passed IsNumeric, so it converts implicitly for the
                    ' comparison: "0" or "-3" is rejected, while "12" goes on to the uniqueness
                    ' check.
                    If txtDocNo.Text <= 0 Then
                        Msg.Err("شماره سند صحیح نمی باشد", "خطا")
                        txtDocNo.Focus()
                        Exit Property
                    End If
                    ' The number is checked against existing document numbers, with -1 as the
                    ' second argument.
                    If Not o_AC_DocH.IsUnique_DocNo(CLng(txtDocNo.Text), -1) Then
                        Msg.Err("شماره سند تکراری می باشد", "خطا")
                        txtDocNo.Focus()
                        Exit Property
                    End If

                    ' Test_Date returns an empty string for a valid date, or otherwise the message
                    ' to show, so it is called a second time to display that text.
                    If FarsiDate.Test_Date(ucFDate.Value) <> "" Then
                        Msg.Err(FarsiDate.Test_Date(ucFDate.Value), "خطا")
                        ucFDate.Focus()
                        Exit Property
                    End If
                    ' The dates are compared as strings against the current financial year's start
                    ' and end dates.
                    If ucFDate.Value < CurrentFinancialYearInfo_.FDateStart Or ucFDate.Value > CurrentFinancialYearInfo_.FDateEnd Then
                        Msg.Err("تاریخ سند در محدوده تاریخ دوره مالی نمی باشد", "خطا")
                        ucFDate.Focus()
                        Return False
                    End If

                Case 1
                    'ویرایش سند
                    If AC_DocH_ID_ = -1 Then
                        Msg.Err("سندی انتخاب نشده است", "خطا")
                        txtDocNo.Focus()
                        Exit Property
                    Else
                        ' Refuses a document that another session holds for editing, because
                        ' entries added to it could conflict.
                        If ERP_DatabaseLayer.General.Functions.IsLocked(GN_Fix_LockedRecordsType.حسابداری_سند_لیست, AC_DocH_ID_, False) Then
                            Msg.Err("سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد", "خطا")
                            Exit Property
                        End If
                    End If


                Case 2
                    ' Returns False in the designer so that it does not touch the database or the
                    ' session globals.
                    If Me.DesignMode = True Then Exit Property

                    Dim RowID As Long = -1
                    ' Automatic mode always uses today's date rather than the date field, which is
                    ' hidden in this mode.
                    Dim TodayFDate As String = strFarsiDate
                    'اتوماتیک
                    If TodayFDate < CurrentFinancialYearInfo_.FDateStart Or TodayFDate > CurrentFinancialYearInfo_.FDateEnd Then
                        Msg.Err("تاریخ روز جاری در محدوده تاریخ دوره مالی نمی باشد", "خطا")
                        ucFDate.Focus()
                        Return False
                    End If
                    'TEST UNIQUE_DOC BY [GN_FIX_SYSTEMS_ID,FDATE]
                    RowID = o_AC_DocH.Get_RowID_By_GN_Fix_Systems_ID(GN_Fix_Systems_ID_, TodayFDate)
                    If ERP_DatabaseLayer.General.Functions.IsLocked(GN_Fix_LockedRecordsType.حسابداری_سند_لیست, RowID, False) Then
                        Msg.Err("سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد", "خطا")
                        Exit Property
                    End If
            End Select

            qFlag = True

            Return qFlag
        End Get
    End Property
    Private GN_Fix_Systems_ID_ As ERP_Common.Enums.GN_Fix_Systems
    Public Property GN_Fix_Systems_ID() As ERP_Common.Enums.GN_Fix_Systems
        Get
            Return GN_Fix_Systems_ID_
        End Get
        Set(ByVal value As ERP_Common.Enums.GN_Fix_Systems)
            GN_Fix_Systems_ID_ = value
        End Set
    End Property

    Private CanSelectDoc_ As Boolean = True
    Public Property CanSelectDoc() As Boolean
        Get
            Return CanSelectDoc_
        End Get
        Set(ByVal value As Boolean)
            CanSelectDoc_ = value
            ' Disabling the combo also prevents the user from leaving the mode that was set in
            ' code.
            cboDocH.Enabled = CanSelectDoc_
        End Set
    End Property

#End Region

    Private Sub cboDocH_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDocH.SelectedIndexChanged
        Try
            Select Case cboDocH.SelectedIndex
                ' New document: the fields become editable, and the next document number and
                ' today's date are prefilled. Both buttons stay disabled because there is no
                ' stored document to view or pick.
                Case 0  'New Doc
                    btnViewDoc.Visible = True
                    btnViewDoc.Enabled = False
                    btnSelectDoc.Visible = True
                    btnSelectDoc.Enabled = False

                    txtDocNo.Visible = True
                    txtRowDesc.Visible = True
                    ucFDate.Visible = True

                    txtDocNo.ReadOnly = False
                    txtDocNo.BackColor = Color.White
                    txtDocNo.TabStop = True

                    ucFDate.ButtonEnabled = True
                    txtRowDesc.ReadOnly = False
                    txtRowDesc.BackColor = Color.White
                    txtRowDesc.TabStop = True

                    txtDocNo.WatermarkEnabled = True
                    txtRowDesc.WatermarkEnabled = True

                    ' Clears any earlier selection so that the validation and callers do not treat
                    ' a new document as an existing one.
                    AC_DocH_ID_ = -1

                    Dim mc As New AC_DocH
                    txtDocNo.Text = (mc.Get_New_DocNo()).ToString

                    ucFDate.Value = strFarsiDate()
                    txtRowDesc.Text = ""
                    mc = Nothing

                Case 1  'Select Doc
                    btnViewDoc.Visible = True
                    btnSelectDoc.Visible = True
                    ' The select button stays visible but is only clickable when selection is
                    ' allowed.
                    If CanSelectDoc_ = True Then
                        btnSelectDoc.Enabled = True
                    Else
                        btnSelectDoc.Enabled = False
                    End If

                    txtDocNo.Visible = True
                    txtRowDesc.Visible = True
                    ucFDate.Visible = True

                    ' In selection mode, the fields only display the chosen document's data, shown
                    ' read-only on the Info background.
                    txtDocNo.ReadOnly = True
                    txtDocNo.BackColor = SystemColors.Info
                    txtDocNo.TabStop = False

                    ucFDate.ButtonEnabled = False
                    txtRowDesc.ReadOnly = True
                    txtRowDesc.BackColor = SystemColors.Info
                    txtRowDesc.TabStop = False

                    txtDocNo.WatermarkEnabled = False
                    txtRowDesc.WatermarkEnabled = False

                    ' A document picked earlier keeps its displayed data when the user switches
                    ' back to this mode; otherwise the fields are cleared.
                    If AC_DocH_ID_ = -1 Then
                        txtDocNo.Text = ""
                        txtRowDesc.Text = ""
                        ucFDate.Value = ""
                    End If

                Case 2  'Automatically

                    ' Automatic mode hides the inputs, and the ID is resolved later through
                    ' Get_Ac_DocH_ID_IN_AutomaticMode.
                    AC_DocH_ID_ = -1
                    txtDocNo.Text = ""
                    txtRowDesc.Text = ""
                    ucFDate.Value = ""

                    txtDocNo.Visible = False
                    txtRowDesc.Visible = False
                    ucFDate.Visible = False

                    btnViewDoc.Enabled = False
                    btnViewDoc.Visible = False
                    btnSelectDoc.Visible = False

            End Select
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        End Try
    End Sub

    Private Sub btnViewDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewDoc.Click
        ShowViewForm()
    End Sub

    Private Sub btnSelectDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectDoc.Click
        ' Guards against being called while selection is disabled, even though the button is
        ' already disabled in that case.
        If CanSelectDoc_ = False Then Exit Sub

        Dim F As New AC_FrmReturnDocH
        With F
            ' The dialog is modal, so its result is read right after it closes. If the user
            ' cancels, the previous ID and fields stay as they were.
            .ShowDialog()
            If .IsSelected = True Then
                AC_DocH_ID_ = .ReturnRowID
                Call SHOW_INFO_()
            End If
            .Dispose()
        End With

        ' Viewing is only offered for a positive row ID.
        If AC_DocH_ID_ > 0 Then
            btnViewDoc.Enabled = True
        Else
            btnViewDoc.Enabled = False
        End If

    End Sub

    Private Sub ShowViewForm()
        ' Does nothing when no document is selected. The view form opens modeless and is given
        ' this control's name as the caller.
        If AC_DocH_ID_ < 0 Then Exit Sub

        Dim F As New AC_FrmNewDocH
        With F
            .CalledFormName_ = Me.Name
            .FormMode_ = FrmNewEditModes.View
            .RowID_ = AC_DocH_ID_
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Returns the ID of today's document for GN_Fix_Systems_ID_, creating the document if it does
    ''' not exist yet, or -1 when neither step succeeds.
    ''' </summary>
    Public Function Get_Ac_DocH_ID_IN_AutomaticMode() As Long
        Dim ReturnValue As Long = -1

        Dim cnAccessProvider As New SqlClient.SqlConnection(CnString)
        Dim trn As SqlClient.SqlTransaction
        Try
            With cnAccessProvider
                Try
                    .Open()

                    ' The lookup, number allocation and insert share one transaction, so a new
                    ' document number and its header are committed together.
                    trn = .BeginTransaction()

                    Dim TodayFDate As String = strFarsiDate

                    Dim o_AC_DocH As New AC_DocH(trn, cnAccessProvider)
                    ReturnValue = o_AC_DocH.Get_RowID_By_GN_Fix_Systems_ID(GN_Fix_Systems_ID_, TodayFDate)
                    If ReturnValue = -1 Then
                        Dim DocNo As Long = o_AC_DocH.Get_New_DocNo
                        Dim RowDesc As String = ""
                        Dim UniqueIdentifier As String = Functions.Get_UniqueIdentifier().ToString
                        ' If the insert fails, Exit Try skips the commit and ReturnValue stays -1.
                        If Not o_AC_DocH.Insert_(DocNo, TodayFDate, AC_Fix_DocHType.سند_روزانه__افتتاحیه__اختتامیه, GN_Fix_Systems_ID_, RowDesc, UniqueIdentifier) Then Exit Try

                        ' The new row is found again through the unique identifier generated just
                        ' before the insert, because Insert_ reports only success.
                        ReturnValue = Functions.Get_RowID_By_UniqueIdentifier("AC_DocH", UniqueIdentifier)
                    End If

                    ' Exceptions raised inside the transaction are caught without a message, and
                    ' ReturnValue keeps whatever it held when the exception occurred.
                    trn.Commit()
                Catch ex As Exception

                End Try
            End With
        Catch ex As Exception
        Finally

        End Try
        ' The connection is closed here, after both Try blocks, whether or not the work succeeded.
        If cnAccessProvider.State = ConnectionState.Open Then cnAccessProvider.Close()
        trn = Nothing
        cnAccessProvider = Nothing
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Loads the document number, date and description for AC_DocH_ID_ into the fields. If no row
    ''' matches, the fields are cleared.
    ''' </summary>
    Public Sub SHOW_INFO_()
        Dim DT As New DataTable
        Dim obj As New AC_DocH
        DT = obj.Select_By_RowID(AC_DocH_ID_)
        If DT.Rows.Count > 0 Then
            txtDocNo.Text = GetStringValue(DT.Rows(0).Item("DocNo"), "")
            ucFDate.Value = GetStringValue(DT.Rows(0).Item("FDate"), "")
            txtRowDesc.Text = GetStringValue(DT.Rows(0).Item("RowDesc"), "")
        Else
            txtDocNo.Text = ""
            txtRowDesc.Text = ""
            ucFDate.Value = ""
        End If
        DT = Nothing

        obj = Nothing

        ' Unlike the select handler, this enables viewing for any ID from 0 upward and never
        ' disables it.
        If AC_DocH_ID_ > -1 Then
            btnViewDoc.Enabled = True
        End If
    End Sub

End Class
