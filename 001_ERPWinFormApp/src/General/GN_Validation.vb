' Guards insert, edit and delete actions in the current financial year. Each of the three Shared
' checks looks up the year's Ekhtetamieh document RowID and refuses the action once one exists.
' They share PublicVariables.Err_: each clears it first and leaves the refusal text in ErrDesc.
Imports ERP_Common

Namespace General
Public Class GN_Validation

#Region "Methods"

    ''' <summary>
    ''' Passing False for IsShowErrMsg_ lets a caller test quietly and then read
    ''' PublicVariables.Err_.ErrDesc itself.
    ''' </summary>
    Public Shared Function CanInsert(ByVal IsShowErrMsg_ As Boolean) As Boolean
        Dim result As Boolean = False

        ' Clearing first keeps a message from an earlier check from remaining when this one
        ' passes.
        PublicVariables.Err_.ClearErr()

        Dim ac_DocHDB As New ERP_DatabaseLayer.Accounting.AC_DocH
        Dim RowID_Ekhtetamieh As Long = ac_DocHDB.Get_RowID_Ekhtetamieh(PublicVariables.CurrentFinancialYearInfo_.RowID)
        ' Only -1 counts as no Ekhtetamieh document; any other RowID, including 0, blocks the
        ' action.
        If RowID_Ekhtetamieh <> -1 Then
            PublicVariables.Err_.ErrDesc = "سند اختتامیه صادر شده است ، امکان افزودن رکورد جدید در دوره مالی جاری وجود ندارد"
        Else
            result = True
        End If

        If Not result And IsShowErrMsg_ Then PublicVariables.Err_.MsgErr()

        Return result

    End Function

    Public Shared Function CanEdit(ByVal IsShowErrMsg_ As Boolean) As Boolean
        Dim result As Boolean = False

        PublicVariables.Err_.ClearErr()

        Dim ac_DocHDB As New ERP_DatabaseLayer.Accounting.AC_DocH
        Dim RowID_Ekhtetamieh As Long = ac_DocHDB.Get_RowID_Ekhtetamieh(PublicVariables.CurrentFinancialYearInfo_.RowID)
        If RowID_Ekhtetamieh <> -1 Then
            PublicVariables.Err_.ErrDesc = "سند اختتامیه صادر شده است ، امکان ویرایش رکورد در دوره مالی جاری وجود ندارد"
        Else
            result = True
        End If

        If Not result And IsShowErrMsg_ Then PublicVariables.Err_.MsgErr()

        Return result

    End Function

    Public Shared Function CanDelete(ByVal IsShowErrMsg_ As Boolean) As Boolean
        Dim result As Boolean = False

        PublicVariables.Err_.ClearErr()

        Dim ac_DocHDB As New ERP_DatabaseLayer.Accounting.AC_DocH
        Dim RowID_Ekhtetamieh As Long = ac_DocHDB.Get_RowID_Ekhtetamieh(PublicVariables.CurrentFinancialYearInfo_.RowID)
        If RowID_Ekhtetamieh <> -1 Then
            PublicVariables.Err_.ErrDesc = "سند اختتامیه صادر شده است ، امکان حذف رکورد در دوره مالی جاری وجود ندارد"
        Else
            result = True
        End If

        If Not result And IsShowErrMsg_ Then PublicVariables.Err_.MsgErr()

        Return result

    End Function

#End Region

End Class
End Namespace
