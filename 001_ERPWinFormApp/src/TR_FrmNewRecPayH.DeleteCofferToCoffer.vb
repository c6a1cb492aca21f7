' Deletes a coffer-to-coffer transfer, its AC_DocD entries and its TR_RecPayD row inside one SQL
' transaction. The steps run in order and stop at the first failure. The transfer must pass
' CanDelete before anything is removed. When the treasury auto-document setting is on, the
' header's automatic document is rebuilt in the same transaction. Only a run with no errors
' commits and reloads the grid.
Imports ERP_WinFormApp.PublicClass
Imports ERP_WinFormApp.Public_UI
Imports ERP_Common
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer
Imports Janus.Windows.GridEX
Imports Janus.Windows.GridEX.EditControls
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports ERP_Common.PublicFun
Imports Welmevia_Lib.General
Imports ERP_DatabaseLayer.Treasury


Partial Public Class TR_FrmNewRecPayH
    Inherits System.Windows.Forms.Form


#Region "Delete From TR_CofferToCoffer"
    Private Sub DeleteRecord_TR_CofferToCoffer(ByVal TR_CofferToCoffer_ID_ As Long, ByVal TR_RecPayD_ID_ As Long)

        ' Resets Err_ before any step runs, because the Finally block reports failures through it.
        Err_.ClearErr()

        Dim con_ As New SqlConnection(CnString)
        Dim _HasErr As Boolean = False

        con_.Open()

        ' Every data-layer object below shares this transaction and connection, so their changes
        ' are committed together only at the end.
        Dim transaction As SqlTransaction = con_.BeginTransaction()
        Dim _TR_CofferToCoffer As New ERP_DatabaseLayer.Treasury.TR_CofferToCoffer(transaction, con_)
        Dim _AC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD(transaction, con_)
        Dim _AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH(transaction, con_)
        Dim _TR_RecPayD As New ERP_DatabaseLayer.Treasury.TR_RecPayD(transaction, con_)

        Try
            If Not _TR_CofferToCoffer.CanDelete(TR_CofferToCoffer_ID_, False) Then
                _HasErr = True
                Exit Try
            End If

            ' The document lines tied to the transfer are found by the TR_BetweenCofferModul kind
            ' plus the transfer ID, and they are removed before the transfer row itself.
            If Not _AC_DocD.Delete_2(Enums.AC_Fix_AutoDoc.TR_BetweenCofferModul, TR_CofferToCoffer_ID_) Then
                _HasErr = True
                Exit Try
            End If

            If Not _TR_CofferToCoffer.Delete_(TR_CofferToCoffer_ID_) Then
                _HasErr = True
                Exit Try
            End If

            If Not _TR_RecPayD.Delete_(TR_RecPayD_ID_) Then
                _HasErr = True
                Exit Try
            End If

            Dim _GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim _IsAC_AutoDoc_TR As Boolean = _GN_AppSetting.Get_IsAC_AutoDoc_TR
            ' With auto documents enabled, the header's document is recreated from its date and
            ' AC_Fix_AutoDoc value, so it reflects the detail row that was just deleted.
            If _IsAC_AutoDoc_TR = True Then

                Dim _AC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(transaction, con_)
                Dim TR_RecPayH As New ERP_DatabaseLayer.Treasury.TR_RecPayH
                Dim _FDate As String = TR_RecPayH.Get_FDate(Me.RowID_)
                Dim _AC_Fix_AutoDoc As Integer = TR_RecPayH.Get_AC_Fix_AutoDoc(Me.RowID_)
                If _AC_AutoDoc.Create_AutoDoc(Me.RowID_, _FDate, _AC_Fix_AutoDoc, Enums.GN_Fix_Systems.TR_Treasury) = False Then
                    _HasErr = True
                    Exit Try
                End If
            End If

        Catch ex As Exception
            ' The exception text is kept in Err_.ErrDesc so that MsgErr can show it.
            _HasErr = True
            Err_.ErrDesc = ex.Message

        Finally
            ' The commit and the grid refresh happen only when every step succeeded. The
            ' connection is closed on both paths.
            If Not _HasErr Then
                transaction.Commit()
                Call Fill_Grid()
            End If
            con_.Close()
            If _HasErr Then
                Err_.MsgErr()
            End If
        End Try
    End Sub

#End Region

End Class
