' Looks up a sale unit price in the price-list tables for the current company. Get_SalePrice
' builds one query, runs it on its own connection from CnString, and returns the UnitPrice of the
' most recent qualifying price-list line; it returns 0 when an error is caught.
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums

Namespace Sale
    Public Class SL_Functions

        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Sale.SL_Functions."

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Matches on good, technical number, measure unit, sale center and quantity band, using
        ''' only non-void price lists dated on or before the sale date.
        ''' </summary>
        Public Function Get_SalePrice(ByVal FDate_Sale_ As String, _
                                      ByVal SL_SaleCenter_ID_ As Long, _
                                      ByVal CM_Good_ID_ As Long, _
                                      ByVal CM_GoodTechnicalNoH_ID_ As Long, _
                                      ByVal CM_MeasureUnit_ID_ As Long, _
                                      ByVal Quantity_Sale_ As Decimal) As Decimal


            Dim SelectCmd As String
            Dim SelectCmd_Final As String

            Dim Cn_ As New SqlConnection(CnString)
            Dim Cm_ As New SqlCommand

            Dim Result As Decimal = 0

            '====================================
            '0
            SelectCmd = ""
            SelectCmd += "SELECT TOP(1)" & vbCrLf
            SelectCmd += "A.UnitPrice" & vbCrLf
            SelectCmd += "FROM SL_PriceListD A" & vbCrLf
            SelectCmd += "INNER JOIN SL_PriceListH PLH ON A.SL_PriceListH_ID = PLH.RowID" & vbCrLf
            SelectCmd += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SelectCmd += "AND (PLH.IsVoid = 0)" & vbCrLf
            ' FDate is compared as text, which gives calendar order only when every date string
            ' uses the same zero-padded format.
            SelectCmd += "AND (PLH.FDate <= @FDate_Sale)" & vbCrLf
            ' A list with no sale center applies to every center and competes with center-specific
            ' lists; only the date ordering below chooses between them.
            SelectCmd += "AND ((PLH.SL_SaleCenter_ID = @SL_SaleCenter_ID) OR (PLH.SL_SaleCenter_ID IS NULL))" & vbCrLf
            SelectCmd += "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
            ' -1 means "no technical number" and matches only lines whose CM_GoodTechnicalNoH_ID
            ' is NULL.
            If CM_GoodTechnicalNoH_ID_ = -1 Then
                SelectCmd += "AND (A.CM_GoodTechnicalNoH_ID IS NULL)" & vbCrLf
            Else
                SelectCmd += "AND (A.CM_GoodTechnicalNoH_ID = @CM_GoodTechnicalNoH_ID)" & vbCrLf
            End If
            SelectCmd += "AND (A.CM_MeasureUnit_ID = @CM_MeasureUnit_ID)" & vbCrLf
            ' BETWEEN includes both ends, so a quantity that sits on a shared boundary, such as 10
            ' in bands 1–10 and 10–20, matches both bands.
            SelectCmd += "AND (@Quantity_Sale BETWEEN A.QuantityFrom AND A.QuantityTo)" & vbCrLf
            ' TOP(1) with FDate DESC picks the newest list; when several lines share that date,
            ' the query does not fix which one is returned.
            SelectCmd += "ORDER BY PLH.FDate DESC" & vbCrLf
            SelectCmd += vbCrLf
            SelectCmd += vbCrLf
            '====================================
            SelectCmd_Final = ""
            ' Read uncommitted prices can include changes from price-list transactions that are
            ' not yet committed.
            SelectCmd_Final += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SelectCmd_Final += SelectCmd & vbCrLf
            SelectCmd_Final += vbCrLf
            '====================================
            Try
                Cn_.Open()

                With Cm_
                    .Connection = Cn_
                    .CommandType = CommandType.Text

                    .CommandText = SelectCmd_Final

                    .CommandTimeout = 2000

                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@FDate_Sale", FDate_Sale_)
                    .Parameters.AddWithValue("@SL_SaleCenter_ID", SL_SaleCenter_ID_)
                    .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                    ' Added even when the value is -1; in that case the SQL text simply never
                    ' refers to it.
                    .Parameters.AddWithValue("@CM_GoodTechnicalNoH_ID", CM_GoodTechnicalNoH_ID_)
                    .Parameters.AddWithValue("@CM_MeasureUnit_ID", CM_MeasureUnit_ID_)
                    .Parameters.AddWithValue("@Quantity_Sale", Quantity_Sale_)

                    ' ExecuteScalar returns the UnitPrice of the single selected row, which
                    ' becomes the result.
                    Result = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(.ExecuteScalar, 0)

                End With

            Catch ex As SqlException
                ' Errors are logged to Err_ and not rethrown, so a failure returns 0, the same as
                ' a price of 0.
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Sale.SL_Functions.Get_SalePrice"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Sale.SL_Functions.Get_SalePrice"
                End With
            Finally
                Cm_.Dispose()
                If (Cn_.State = ConnectionState.Open) Then Cn_.Close()
            End Try

            Return Result
        End Function


    End Class
End Namespace
