' Calls WelmeviaLibrary and ERP_Common directly, with no screen and no database. The tests cover
' Solar Hijri date conversion and checking, money in words, SQL command building, value reading,
' row-code padding, month lengths and module licence checks.
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation

''' <summary>The rules of WelmeviaLibrary and ERP_Common that every screen and table class rests on.</summary>
Public Class LibraryTests

    ''' <summary>
    ''' The cases straddle a year change: 1399 is a leap year, so 20 March 2021 is 1399/12/30 and
    ''' the next day is 1400/01/01.
    ''' </summary>
    <Theory>
    <InlineData(2019, 10, 7, "1398/07/15")>
    <InlineData(2021, 3, 20, "1399/12/30")>
    <InlineData(2021, 3, 21, "1400/01/01")>
    Public Sub FarsiDates_AreSolarHijriBothWays(y As Integer, m As Integer, d As Integer, fdate As String)
        Assert.Equal(fdate, FarsiDate.Fa_Date(New Date(y, m, d)))
        Assert.Equal(New Date(y, m, d), FarsiDate.En_Date(fdate))
    End Sub

    ''' <summary>
    ''' A date is valid when Test_Date returns no message. Esfand 30 exists only in leap 1399, month
    ''' 7 has 30 days, and an unpadded month or a blank mask is refused.
    ''' </summary>
    <Theory>
    <InlineData("1399/12/30", True)>
    <InlineData("1398/12/30", False)>
    <InlineData("1398/07/31", False)>
    <InlineData("1398/13/01", False)>
    <InlineData("1398/7/15", False)>
    <InlineData("    /  /", False)>
    Public Sub TestDate_AcceptsOnlyRealDatesInTheFullForm(fdate As String, valid As Boolean)
        Assert.Equal(valid, FarsiDate.Test_Date(fdate) = "")
    End Sub

    <Fact>
    Public Sub DueDates_AndDatesInWords()
        ' Month 7 has 30 days, so 06/31 plus a month becomes 07/30. Adding a month in month 12
        ' rolls over into the next year.
        Assert.Equal("1398/07/30", FarsiDate.Add_Month_To_Due_Date("1398/06/31"))
        Assert.Equal("1399/01/29", FarsiDate.Add_Month_To_Due_Date("1398/12/29"))
        Assert.Equal("پانزدهم مهر یک هزار و سیصد و نود و هشت", FarsiDate.Get_FDate_Return_Horof("1398/07/15"))
        Assert.Equal("دوشنبه", FarsiDate.Fa_Day(New Date(2019, 10, 7)))
    End Sub

    <Theory>
    <InlineData("1,250,000", "یک میلیون و دویست و پنجاه هزار")>
    <InlineData("0", "صفر")>
    <InlineData("-5", "منفی پنج")>
    <InlineData("abc", "")>
    Public Sub Money_IsWrittenInWords(amount As String, words As String)
        Assert.Equal(words, WelmeviaLibrary.Fa_Money.Fa_Money(amount))
    End Sub

    <Fact>
    Public Sub Insert_TakesValuesAsParameters_AndKeywordsAsWritten()
        ' A value starting with Sql_Keyword is written into the SQL as written, so only two
        ' parameters are made; Nothing is bound as DBNull.
        Dim cmd As SqlCommand = SQL_Builder.Build_Insert_Command("AC_DocH", {"DocNo", "Des", "CreateServerDateTime"}, {12, Nothing, SQL_Builder.Sql_Keyword & " GETDATE() "})
        Assert.Equal("INSERT INTO AC_DocH (DocNo, Des, CreateServerDateTime)" & vbCrLf & "VALUES (@DocNo, @Des, GETDATE())", cmd.CommandText)
        Assert.Equal(2, cmd.Parameters.Count)
        Assert.Equal(12, cmd.Parameters("@DocNo").Value)
        Assert.Equal(DBNull.Value, cmd.Parameters("@Des").Value)
    End Sub

    <Fact>
    Public Sub Update_AndDelete_KeepTheCallersWhereParameters()
        ' SET parameters get the "@Set_" prefix, so they cannot clash with the caller's WHERE
        ' parameters such as @RowID.
        Dim upd = SQL_Builder.Build_Update_Command("AC_DocH", {"DocNo", "RowUpdateVersion"}, {5, SQL_Builder.Sql_Keyword & " (RowUpdateVersion + 1) "}, "(RowID = @RowID)")
        Assert.Equal("UPDATE AC_DocH SET DocNo = @Set_DocNo, RowUpdateVersion = (RowUpdateVersion + 1)" & vbCrLf & "WHERE (RowID = @RowID)", upd.CommandText)
        Dim ids() As Long = {3, 4}
        ' Key columns and IDs pair up in order, so 4 is bound to SC_Roles_ID.
        Dim del = SQL_Builder.Build_Delete_Command("SC_UserRoles", {"SC_UserInfo_ID", "SC_Roles_ID"}, ids)
        Assert.Equal("DELETE FROM SC_UserRoles" & vbCrLf & "WHERE (SC_UserInfo_ID = @SC_UserInfo_ID) AND (SC_Roles_ID = @SC_Roles_ID)", del.CommandText)
        Assert.Equal(4L, del.Parameters("@SC_Roles_ID").Value)
        Assert.Equal("SELECT * FROM GN_Menue", SQL_Builder.Build_SelectAll_Command("GN_Menue", " ").CommandText)
    End Sub

    <Fact>
    Public Sub Validation_ReadsNumbersTextAndFlags()
        ' Persian digits and the Arabic thousands separator are read like ASCII ones.
        Assert.Equal(1234.5D, Validating.GetNumericValue("1,234.5"))
        Assert.Equal(12345D, Validating.GetNumericValue("۱۲٬۳۴۵"))
        Assert.Equal(-1D, Validating.GetNumericValue(DBNull.Value, -1))
        Assert.Equal(-1D, Validating.GetNumericValue("", -1))
        Assert.True(Validating.GetBooleanValue(DBNull.Value, True))
        Assert.True(Validating.GetBooleanValue(1))
        Assert.False(Validating.GetBooleanValue("False"))
        Assert.Equal("", Validating.GetStringValue(DBNull.Value))
        ' Arabic forms of ye and kaf are turned into their Persian forms.
        Assert.Equal("علی کریمی", Validating.GetFarsi("علي كريمي"))
        Assert.Equal("a b c", Validating.GetRemoveExtraBlank("  a   b  c "))
    End Sub

    <Fact>
    Public Sub RowCodes_AreSortedByLeftPaddedCodes_AndMonthsHaveTheirDays()
        ' The code is trimmed and padded on the left with zeros to 10 characters; a longer code
        ' comes back unchanged.
        Assert.Equal("0000000012", ERP_Common.Common.Common.GetRowCodeSort(" 12 ", 10))
        Assert.Equal("123456789012", ERP_Common.Common.Common.GetRowCodeSort("123456789012", 10))
        ' Months 1 to 6 have 31 days and 7 to 11 have 30; month 12 has 29, or 30 in a leap year
        ' such as 1403.
        Assert.Equal(31, ERP_Common.Common.Common.Get_Month_DaysCount(1, 1402))
        Assert.Equal(30, ERP_Common.Common.Common.Get_Month_DaysCount(7, 1402))
        Assert.Equal(29, ERP_Common.Common.Common.Get_Month_DaysCount(12, 1402))
        Assert.Equal(30, ERP_Common.Common.Common.Get_Month_DaysCount(12, 1403))
    End Sub

    <Fact>
    Public Sub ModuleLicenceChecks_AnswerNoWithoutTheLock()
        Assert.False(ERP_Common.GetSysCode.GetSySCode_AC())
        Assert.False(ERP_Common.GetSysCode.GetSySCode_TR())
        Assert.False(ERP_Common.GetSysCode.GetSySCode_BN())
    End Sub
End Class
