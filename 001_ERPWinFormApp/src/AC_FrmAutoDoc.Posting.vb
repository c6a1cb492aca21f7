' Posts accounting entries for the rows selected in GridEX1, all inside one SQL transaction.
' INSERT_ first resolves the target document header according to the selector's mode: a newly
' inserted header, an existing one the user picked, or one chosen automatically. It then calls the
' AC_AutoDoc method that matches the auto-doc type in cboAC_Fix_AutoDoc once for each selected
' row, passing the row's ID and that header ID. The first failing row stops the batch, and the
' work is committed only when every row succeeds. ProgressBarX1 shows progress during the loop and
' is hidden again at the end.
#Region "Imports"

Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_DatabaseLayer

#End Region

Partial Public Class AC_FrmAutoDoc
    Inherits System.Windows.Forms.Form

#Region "Fields"
#End Region

#Region "Insert & Update Data"
    ''' <summary>
    ''' Returns True only when the transaction was committed. Any failed header step, failed row or
    ''' exception leaves R False, so no partial batch is committed.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Rec_Cnt = Me.GridEX1.SelectedItems.Count
        ' With nothing selected, Nothing converts to the Boolean default False. The method returns
        ' before the progress bar is shown or a connection is opened.
        If Rec_Cnt = 0 Then Return Nothing

        Dim R As Boolean = False
        ' Every path, including the Catch, ends at EndProc, which closes this connection.
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Tr As SqlClient.SqlTransaction
        Dim Posted_Cnt As Integer = 0

        ' The bar runs from 0 to the number of selected rows. Each row that posts adds one, so
        ' with 3 rows selected it reaches 3 only if all three posted.
        With Me.ProgressBarX1
            .Visible = True
            .Maximum = Rec_Cnt
            .Minimum = 0
            .Value = 0
        End With

        Try
            Cn.Open()
            ' DocH and AutoDoc receive the same transaction and connection, so the header insert
            ' and every row posting are committed or dropped together.
            Tr = Cn.BeginTransaction

            Dim DocH As New Accounting.AC_DocH(Tr, Cn)
            Dim AutoDoc As New Accounting.AC_AutoDoc(Tr, Cn)

            ' -1 means no header has been resolved. A mode that matches no case leaves it at -1,
            ' and the check before the loop then aborts without posting.
            Dim AC_DocH_ID As Int64 = -1
            Select Case Me.ucDocHSelector1.CreateDocMode
                Case AC_ucDocHSelector.DocMode.سند_جدید
                    ' The fresh unique identifier is passed to Insert_ so the new header's RowID
                    ' can be found right after the insert. Insert_ itself only reports True or
                    ' False.
                    Dim UN As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    If DocH.Insert_(CLng(ucDocHSelector1.DocNo), ucDocHSelector1.FDate, Enums.AC_Fix_DocHType.واسط, cboGN_Fix_Systems.SelectedValue, ucDocHSelector1.RowDesc, UN) = False Then
                        GoTo EndProc
                    End If

                    ' Reads the new header's RowID back by table name and the identifier passed to
                    ' Insert_ above.
                    AC_DocH_ID = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("AC_DocH", UN)

                Case AC_ucDocHSelector.DocMode.انتخاب_سند
                    AC_DocH_ID = ucDocHSelector1.AC_DocH_ID

                Case AC_ucDocHSelector.DocMode.اتوماتیک
                    ' In automatic mode the selector supplies the header ID; a result of -1 stops
                    ' the posting through the check below.
                    AC_DocH_ID = ucDocHSelector1.Get_Ac_DocH_ID_IN_AutomaticMode()

            End Select

            If AC_DocH_ID = -1 Then GoTo EndProc

            For Each R_ As Janus.Windows.GridEX.GridEXSelectedItem In Me.GridEX1.SelectedItems
                ' Reads the grid row's RowID cell, with -1 passed as the fallback value to
                ' GetNumericValue.
                Dim RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(R_.GetRow.Cells("RowID").Value, -1)

                ' Each case calls the AC_AutoDoc method for that type with the row ID, the header
                ' ID and Delivery mode; several methods also take False and -1. When a call
                ' returns False, the grid moves to the failing row so the user can see which
                ' record stopped the batch, and GoTo skips the Commit. A type matched by no case
                ' makes no call, and the row is still counted.
                Select Case cboAC_Fix_AutoDoc.SelectedValue

                    Case Enums.AC_Fix_AutoDoc.Cheque_Issued

                        If AutoDoc.TR_ChequePayD_0(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery, False, -1) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.مرجوع_چک_پرداختی

                        If AutoDoc.TR_ChequePayD_1(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.عودت_چک_پرداختی
                        If AutoDoc.TR_ChequePayD_2(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery, False, -1) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc


                    Case Enums.AC_Fix_AutoDoc.مرجوع_چک_پرداختی_طرف_سپرده_بانک
                        If AutoDoc.TR_ChequePayD_3(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery, False, -1) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.صدور_چک_حساب_سپرده
                        If AutoDoc.TR_ChequeRecH_1(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery, False, -1) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.عودت_چک_دریافتی_حساب_جاری
                        If AutoDoc.TR_ChequeRecD_1(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.عودت_چک_دریافتی_طرف_حساب_سپرده
                        If AutoDoc.TR_ChequeRecD_2(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.عودت_چک_دریافتی_خرج_شده_صندوق
                        If AutoDoc.TR_ChequeRecD_3(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery, False, -1) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.عودت_چک_دریافتی_واگذار_شده
                        If AutoDoc.TR_ChequeRecD_4(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery, False, -1) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.عودت_چک_دریافتی_پاس_شده_نزد_بانک
                        If AutoDoc.TR_ChequeRecD_5(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery, False, -1) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.عودت_چک_دریافتی_پاس_شده_نزد_شرکت
                        If AutoDoc.TR_ChequeRecD_6(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.عودت_چک_دریافتی_برگشت_خورده
                        If AutoDoc.TR_ChequeRecD_7(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.عودت_چک_دریافتی_اسناد_دریافتنی
                        If AutoDoc.TR_ChequeRecD_8(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery, False, -1) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.عودت_چک_دریافتی_سایر
                        If AutoDoc.TR_ChequeRecD_9(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.صدور_سفته_وئ
                        If AutoDoc.TR_SafteH_1(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery, False, -1) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.عودت_سفته_وئ
                        If AutoDoc.TR_SafteH_2(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery, False, -1) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.عودت_سفته_لمی
                        If AutoDoc.TR_SafteD_1(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery, False, -1) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.عودت_سند_لمی_ثبت_شده_در_تنخواه
                        If AutoDoc.TR_SafteD_2(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery, False, -1) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.سند_نقدی_پرداخت
                        If AutoDoc.TR_Cash_1(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery, False, -1) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.سند_نقدی_دریافت
                        If AutoDoc.TR_Cash_2(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery, False, -1) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.واریز_مشتری
                        If AutoDoc.TR_BankTransaction_1(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery, False, -1) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.واریز_تیپ2
                        If AutoDoc.TR_BankTransaction_2(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery, False, -1) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.انتقال_وجه_بین_بانکها
                        If AutoDoc.TR_BankToBank_1(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery, False, -1) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.انتقال_وجه_بین_صندوق_ها
                        If AutoDoc.TR_CofferToCoffer_1(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery, False, -1) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.کسری_دریافت
                        If AutoDoc.TR_Draft_1(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.کارمزد_سرفصل_بانکی
                        If AutoDoc.TR_BankTransaction_2_1(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.مالیات_سرفصل_بانکی
                        If AutoDoc.TR_BankTransaction_2_2(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.ریالی_دریافت_پرداخت
                        If AutoDoc.TR_RecPayH_1(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    ' Routes to the same TR_RecPayH_1 method as the previous case.
                    Case Enums.AC_Fix_AutoDoc.ارزی_دریافت_پرداخت
                        If AutoDoc.TR_RecPayH_1(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.هزینه_خرید_تفصیلی
                        If AutoDoc.PR_InvoiceH_1(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.هزینه_خرید_مرجوعی_تفصیلی
                        If AutoDoc.PR_InvoiceReturnH_1(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.هزینه_فروش_تفصیلی
                        If AutoDoc.SL_InvoiceH_1(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                    Case Enums.AC_Fix_AutoDoc.هزینه_فروش_مرجوعی_تفصیلی
                        If AutoDoc.SL_InvoiceReturnH_1(RowID, AC_DocH_ID, Accounting.AC_AutoDoc.AutoDocMode.Delivery) = False Then Me.GridEX1.MoveTo(R_.GetRow) : GoTo EndProc

                End Select

                ' Reached only after the row's case returned True, so the count matches the rows
                ' actually posted.
                Posted_Cnt += 1
                Me.ProgressBarX1.Value += 1
                ' DoEvents lets the progress bar repaint during a long loop; other pending UI
                ' events are also processed at this point.
                My.Application.DoEvents()
            Next

            ' Reached only when the header step succeeded and every selected row posted without a
            ' False result or an exception.
            Tr.Commit()
            R = True

        Catch ex As Exception
            ' The method returns False, Commit is skipped, and SaveData shows the exception's
            ' message through Err_.
            PublicVariables.Err_.ErrDesc = ex.Message
            GoTo EndProc
        End Try

EndProc:
        ' When Commit was skipped, closing the connection leaves the transaction uncommitted, and
        ' ADO.NET rolls it back.
        If Cn.State = ConnectionState.Open Then Cn.Close()
        Tr = Nothing : Cn = Nothing

        ' The info message with the posted count appears only after a commit with at least one row
        ' counted. On a failure no count is shown.
        If R And Posted_Cnt > 0 Then
            Msg.Info("عملیات صدور سند برای  " & Posted_Cnt.ToString & " رکورد انتخاب شده با موفقیت انجام شد ")
        End If

        ' Runs on every path that reaches EndProc, so the bar is hidden after success and after
        ' failure alike.
        Me.ProgressBarX1.Visible = False
        Return R
    End Function
#End Region

End Class
