' Prints fixed FastReport reports, currently only the ordinary accounting voucher. Print_AC_Doc_1
' loads the saved layout for the enum value from the database layer into a stream and loads it
' into a new report. It then passes the report to AC_Doc_1_RegisterData and shows it. That
' function fetches the voucher header and detail tables and drops internal ID columns. It gives
' the remaining columns Persian captions and registers the tables under fixed names that the
' layout refers to. Report_RegisterData offers the same registration through the enum for callers
' that already hold a report.
Namespace General
Public Class GN_Fix_Report

#Region "لیست گزارشات"

    ''' <summary>
    ''' Print_AC_Doc_1 uses the enum value as the key when reading the stored layout.
    ''' </summary>
    Public Enum FixedReports

        سند_حسابداری_معمولی = 1

    End Enum

#End Region

#Region "فانکشن های ثابت برای چاپ پیش فرض"

    ''' <summary>
    ''' فانکشن فیلد دهی برای اجرای گزارش 1
    ''' </summary>
    Private Shared Function AC_Doc_1_RegisterData(ByVal Report_ As FastReport.Report, ByVal AC_DocH_ID_ As Int64, ByVal Where_ As String) As FastReport.Report
        ' Any failure in the steps below is shown as a message, and the report is still returned.
        ' If the header registered before the error, it keeps that source without the detail
        ' source.
        Dim D As New ERP_DatabaseLayer.Accounting.AC_Print

        Try

            Dim dtDoc As DataTable = D.AC_DocH(AC_DocH_ID_, Where_)
            With dtDoc.Columns
                ' Removing a column that the query did not return throws, which ends registration
                ' at that point.
                .Remove("RowID")
                .Remove("IsLocked")
                .Remove("GN_Fix_Systems_ID")
                .Remove("GN_Company_ID")
                .Remove("AC_FinancialYear_ID")
                .Remove("AC_Fix_DocHType_ID")

                .Item("DocNo").Caption = "شماره سند"
                .Item("FDate").Caption = "تاریخ سند"
                .Item("Fixed").Caption = "قطعی"
                .Remove("FixedBy")
                .Item("RowDesc").Caption = "توضیحات"
                .Remove("InsertedBy")
                .Remove("UpdatedBy")
                .Remove("UniqueIdentifierValue")
                .Item("FDateInsert").Caption = "تاریخ ثبت رکورد"
                .Item("FDateUpdate").Caption = "تاریخ ویرایش رکورد"
                .Item("FTimeInsert").Caption = "زمان ثبت رکورد"
                .Item("FTimeUpdate").Caption = "زمان ویرایش رکورد"
                .Item("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"
                .Item("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"
                .Item("RowUpdateVersion").Caption = "نسخه رکورد"
                .Item("InsertedBy_N").Caption = "کاربر ثبت کننده"
                .Item("UpdatedBy_N").Caption = "کاربر ویرایش کننده"
                .Item("FixedBy_N").Caption = "کاربر قطعی کننده"
                .Item("AC_Fix_DocHType_ID_N").Caption = "نوع سند"
            End With

            ' Registers the filtered view under the header source name that the layout must use.
            Report_.RegisterData(dtDoc.DefaultView, "سند")

            Dim dtDocD As DataTable = D.AC_DocD(AC_DocH_ID_, Where_)
            With dtDocD.Columns
                .Remove("RowID")
                .Remove("GN_Company_ID")
                .Remove("AC_FinancialYear_ID")
                .Remove("AC_DocH_ID")
                .Remove("AC_AccountTree_ID")
                .Remove("AC_AccountFloat_ID")
                .Remove("AC_ExpenseCenter_ID")
                .Remove("AC_Project_ID")
                .Remove("GN_Fix_Systems_ID")
                .Remove("SortInDocH")
                .Remove("AC_Fix_AutoDoc_ID")
                .Remove("AutoDoc_Recognition")
                .Remove("AutoDocID")


                .Item("Tot").Caption = "مبلغ"
                .Item("BedTot").Caption = "مبلغ بدهکار"
                .Item("BesTot").Caption = "مبلغ بستانکار"
                .Item("AC_AccountTree_C").Caption = "کد حساب"
                .Item("AC_AccountTree_N").Caption = "نام حساب"
                .Item("AC_AccountFloat_C").Caption = "کد حساب شناور"
                .Item("AC_AccountFloat_N").Caption = "نام حساب شناور"
                .Item("AC_AccountFloatGroup_C").Caption = "کد گروه حساب شناور"
                .Item("AC_AccountFloatGroup_N").Caption = "نام گروه حساب شناور"
                .Item("AC_ExpenseCenter_C").Caption = "کد مرکز هزینه"
                .Item("AC_ExpenseCenter_N").Caption = "نام مرکز هزینه"
                .Item("AC_Project_C").Caption = "کد پروژه"
                .Item("AC_Project_N").Caption = "نام پروژه"
                .Item("GN_Fix_Systems_N").Caption = "نام سیستم مربوطه"
                .Item("AC_Fix_AutoDoc_N").Caption = "نوع سند اتوماتیک"
                .Item("RowDesc").Caption = "توضیحات"


                .Remove("UniqueIdentifierValue")
            End With

            ' The detail lines are registered under a second fixed name after the header source.
            Report_.RegisterData(dtDocD.DefaultView, "آرتیکلهای سند")

        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally

            D = Nothing
        End Try

        Return Report_
    End Function

    ''' <summary>استفاده برای فیلد دهی گزارشات ثابت</summary>
    Public Shared Function Report_RegisterData(ByVal Report_ As FastReport.Report, _
                                          ByVal ReportName_ As FixedReports) As FastReport.Report

        ' Only the ordinary voucher is handled; any other enum value returns the report unchanged.
        Select Case ReportName_

            Case FixedReports.سند_حسابداری_معمولی
                ' Registers the voucher sources with ID -1 and an empty condition rather than a
                ' chosen voucher.
                Report_ = AC_Doc_1_RegisterData(Report_, -1, "")

        End Select

        Return Report_

    End Function

    ''' <summary>
    ''' فانکشن چاپ گزارش را برای چاپ سند حسابداری مشخص شده برمی گرداند
    ''' </summary>
    Public Shared Sub Print_AC_Doc_1(ByVal AC_DocH_ID_ As Int64, ByVal Where_ As String)

        Dim Rep_ As New FastReport.Report

        Try

            Dim G_FixRep As FixedReports = FixedReports.سند_حسابداری_معمولی

            Dim ms As New IO.MemoryStream : Dim D As New ERP_DatabaseLayer.General.GN_Fix_Report
            ' The layout stream from the database layer replaces the empty stream made on the line
            ' above.
            ms = D.Get_ReportLayout(G_FixRep) : D = Nothing
            Rep_.Load(ms)

            ' Data is registered after the layout loads, so the layout's sources get bound to
            ' these tables.
            Rep_ = AC_Doc_1_RegisterData(Rep_, AC_DocH_ID_, Where_)

            Rep_.Show()

        Catch ex As Exception
            ' On any error the message is shown and the report is never displayed.
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally


        End Try

    End Sub
#End Region

End Class
End Namespace
