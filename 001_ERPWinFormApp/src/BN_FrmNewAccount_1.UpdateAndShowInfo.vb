Imports ERP_Common.Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General.Functions
Imports WelmeviaLibrary.WelmeviaValidation.Validating


Partial Public Class BN_FrmNewAccount_1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs every write on one connection and one transaction: first the sub-ledger entry, then the
    ''' account row, then owners and signature holders, which are deleted and reinserted from the
    ''' grids. Returns True only after Commit. A data call returning False jumps to L0, and an
    ''' exception lands in the Catch. Either way the connection closes without a commit, which rolls
    ''' back the pending transaction.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim result As Boolean = False
        Err_.ClearErr()
        Dim con As New SqlClient.SqlConnection(CnString)
        Try
            con.Open()
            Dim tr As SqlClient.SqlTransaction
            tr = con.BeginTransaction
            ' Every data object gets the same transaction and connection, so all of their writes
            ' commit or roll back together.
            Dim BN_AcctObj As New ERP_DatabaseLayer.Banking.BN_Account(tr, con)
            Dim BN_AcctOwnerObj As New ERP_DatabaseLayer.Banking.BN_AccountOwner(tr, con)
            Dim BN_AcctSignatureObj As New ERP_DatabaseLayer.Banking.BN_AccountSignatureHolder(tr, con)
            Dim AC_AccountFloat_ID_ As Long
            Dim AC_AccountFloatObj As New Accounting.AC_AccountFloat(tr, con)
            ' The sub-ledger entry id is read from the account row before anything is changed, and
            ' inside the same transaction.
            AC_AccountFloat_ID_ = BN_AcctObj.Get_AC_AccountFloat_ID(RowID_)

            ' Joins the owners' display names with "-" and adds no separator after the last row.
            ' For example, owners "A" and "B" give "A-B", and an empty grid gives "".
            Dim oString As String = ""
            For I = 0 To Me.GridEX1.RowCount - 1
                oString += WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Me.GridEX1.GetRow(I).Cells("GN_Person_ID_N").Value, "")
                If I < Me.GridEX1.RowCount - 1 Then oString += "-"
            Next

            ' Example: account "123", first account type description "Current" and owners "A-B"
            ' give "123 Current-A-B".
            Dim AccountFloatName_ As String = txtAccountNo.Text & " " & ucfBN_Fix_AccountType1.ReturnDesc & "-" & oString
            ' Caps the name at 100 characters. A 120-character name keeps its first 97 characters
            ' and adds "...", for exactly 100.
            If AccountFloatName_.Length > 100 Then AccountFloatName_ = AccountFloatName_.Substring(0, 97) & "..."

            If AC_AccountFloatObj.Update_2(AC_AccountFloat_ID_, txtAccountNo.Text, AccountFloatName_) = False Then GoTo L0

            ' Selector ids for the two account types and the payment type go through CInt, while
            ' the legal account type id is passed as returned. A value CInt cannot convert raises
            ' an exception, and the save then fails through the Catch.
            If BN_AcctObj.Update_(RowID_, _
             CInt(ucfBN_Fix_AccountType1.ReturnId), _
             CInt(ucfBN_Fix_AccountType2.ReturnId), _
             CInt(ucfBN_Fix_AccountPaymentType.ReturnId), _
             ucfBN_Fix_LegalAccountType.ReturnId, _
             BN_LegalAccountType_ID_, _
             BN_Customer_ID_, _
             txtAccountNo.Text, _
             maskFDateOpen.Text, _
             txtBankMellatID.Text, _
             txtPaymentTypeInfo.Text, _
             txtLegalAccCaption.Text, _
             txtLegalAccActivityPlace.Text, _
             txtLegalAccActivityType.Text, _
             txtLegalAccRegisterNo.Text, _
             txtLegalAccMoreInfo.Text, _
             txtRowDesc.Text) = False Then GoTo L0

            ' The grid is the whole truth for owners: every stored owner row is removed, then one
            ' row is inserted per grid row. An empty grid leaves the account with no owners.
            If BN_AcctOwnerObj.Delete_By_BN_Account_ID(RowID_) = False Then GoTo L0

            For I = 0 To Me.GridEX1.RowCount - 1
                Dim BN_Customer_ID As New Long
                Dim LegalPost As String
                Dim RowDesc As String

                ' A blank customer cell becomes -1, and that value is inserted as it is.
                BN_Customer_ID = GetNumericValue(Me.GridEX1.GetRow(I).Cells("BN_Customer_ID").Value, -1)
                LegalPost = GetStringValue(Me.GridEX1.GetRow(I).Cells("LegalPost").Value, "")
                RowDesc = GetStringValue(Me.GridEX1.GetRow(I).Cells("RowDesc").Value, "")

                ' Every reinserted row gets a fresh identifier, so identifiers from earlier saves
                ' do not carry over.
                Dim UniqueIdentifier As String = Get_UniqueIdentifier.ToString
                If BN_AcctOwnerObj.Insert_(RowID_, BN_Customer_ID, LegalPost, RowDesc, UniqueIdentifier) = False Then GoTo L0
            Next

            ' Runs after all owner inserts, so it works on the final owner set. How the default
            ' owner is chosen is decided inside BN_AccountOwner.
            If BN_AcctOwnerObj.Update_IsDefaultOwner(RowID_) = False Then GoTo L0

            ' Signature holders follow the same delete-then-reinsert rule as owners.
            If BN_AcctSignatureObj.Delete_By_BN_Account_ID(RowID_) = False Then GoTo L0

            For I = 0 To Me.GridEX2.RowCount - 1
                Dim BN_Customer_ID As New Long
                Dim LegalPost As String
                Dim RelationToAccountOwner As String
                Dim RowDesc As String

                BN_Customer_ID = GetNumericValue(Me.GridEX2.GetRow(I).Cells("BN_Customer_ID").Value, -1)
                LegalPost = GetStringValue(Me.GridEX2.GetRow(I).Cells("LegalPost").Value, "")
                RelationToAccountOwner = GetStringValue(Me.GridEX2.GetRow(I).Cells("RelationToAccountOwner").Value, "")
                RowDesc = GetStringValue(Me.GridEX2.GetRow(I).Cells("RowDesc").Value, "")

                Dim UniqueIdentifier As String = Get_UniqueIdentifier.ToString
                If BN_AcctSignatureObj.Insert_(RowID_, BN_Customer_ID, LegalPost, RelationToAccountOwner, RowDesc, UniqueIdentifier) = False Then GoTo L0
            Next
            ' Reached only when every call above returned True. Until this point nothing is
            ' committed.
            tr.Commit()
            result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        End Try
' Reached by GoTo on a failed call, by a caught exception, and by normal fall-through after
' Commit.
L0:
        If con.State = ConnectionState.Open Then con.Close()
        ' The error display appears for any failure, whether a data call returned False or an
        ' exception was caught.
        If result = False Then Err_.MsgErr()
        Return result
    End Function
    ''' <summary>
    ''' Fills the text boxes and selectors from the first account row, then appends owners and
    ''' signature holders to the grids. If no account row is found, the controls and the two id
    ''' fields keep their previous values, but the grids are still loaded. Each data object here is
    ''' created without a transaction.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim result As Boolean = False
        Err_.ClearErr()
        Try
            Dim BN_AcctObj As New ERP_DatabaseLayer.Banking.BN_Account
            Dim BN_AcctDT As New DataTable
            BN_AcctDT = BN_AcctObj.Select_By_RowID(RowID_)
            If BN_AcctDT.Rows.Count > 0 Then
                Dim AcctNo_ As String = GetStringValue(BN_AcctDT.Rows(0).Item("AccountNo"), "")
                Dim FDateOpen_ As String = GetStringValue(BN_AcctDT.Rows(0).Item("FDateOpen"), "")
                Dim BankMellatID_ As String = GetStringValue(BN_AcctDT.Rows(0).Item("BankMellatID"), "")

                Dim LegalAccActivityPlace_ As String = GetStringValue(BN_AcctDT.Rows(0).Item("LegalAccActivityPlace"), "")
                Dim LegalAccActivityType_ As String = GetStringValue(BN_AcctDT.Rows(0).Item("LegalAccActivityType"), "")
                Dim LegalAccCaption_ As String = GetStringValue(BN_AcctDT.Rows(0).Item("LegalAccCaption"), "")
                Dim LegalAccMoreInfo_ As String = GetStringValue(BN_AcctDT.Rows(0).Item("LegalAccMoreInfo"), "")
                Dim LegalAccRegisterNo_ As String = GetStringValue(BN_AcctDT.Rows(0).Item("LegalAccRegisterNo"), "")

                Dim PaymentTypeInfo_ As String = GetStringValue(BN_AcctDT.Rows(0).Item("PaymentTypeInfo"), "")
                Dim RowDesc_ As String = GetStringValue(BN_AcctDT.Rows(0).Item("RowDesc"), "")

                txtAccountNo.Text = AcctNo_
                maskFDateOpen.Text = FDateOpen_
                txtBankMellatID.Text = BankMellatID_

                txtLegalAccActivityPlace.Text = LegalAccActivityPlace_
                txtLegalAccActivityType.Text = LegalAccActivityType_
                txtLegalAccCaption.Text = LegalAccCaption_
                txtLegalAccMoreInfo.Text = LegalAccMoreInfo_
                txtLegalAccRegisterNo.Text = LegalAccRegisterNo_
                txtPaymentTypeInfo.Text = PaymentTypeInfo_
                txtRowDesc.Text = RowDesc_

                ' Must be set before Show_BN_Customer_ID_Info, which reads this field rather than
                ' taking a parameter.
                BN_Customer_ID_ = GetNumericValue(BN_AcctDT.Rows(0).Item("BN_Customer_ID"), -1)

                Show_BN_Customer_ID_Info()

                Dim BN_Fix_AccountPaymentType_ID_ As Long = GetNumericValue(BN_AcctDT.Rows(0).Item("BN_Fix_AccountPaymentType_ID"), -1)
                Dim BN_Fix_AccountType1_ID_ As Long = GetNumericValue(BN_AcctDT.Rows(0).Item("BN_Fix_AccountType1_ID"), -1)
                Dim BN_Fix_AccountType2_ID_ As Long = GetNumericValue(BN_AcctDT.Rows(0).Item("BN_Fix_AccountType2_ID"), -1)
                Dim BN_Fix_LegalAccountType_ID_ As Long = GetNumericValue(BN_AcctDT.Rows(0).Item("BN_Fix_LegalAccountType_ID"), -1)

                ' Null id columns arrive as -1 and are handed to the selectors as-is.
                ucfBN_Fix_AccountPaymentType.ID = BN_Fix_AccountPaymentType_ID_
                ucfBN_Fix_AccountType1.ID = BN_Fix_AccountType1_ID_
                ucfBN_Fix_AccountType2.ID = BN_Fix_AccountType2_ID_
                ucfBN_Fix_LegalAccountType.ID = BN_Fix_LegalAccountType_ID_

                ' Set before Show_BN_LegalAccountType_Info, which reads this field.
                BN_LegalAccountType_ID_ = GetNumericValue(BN_AcctDT.Rows(0).Item("BN_LegalAccountType_ID"), -1)

                Show_BN_LegalAccountType_Info()

            End If

            Dim BN_AcctOwnerObj As New ERP_DatabaseLayer.Banking.BN_AccountOwner
            Dim BN_AcctOwnerDT As New DataTable
            ' Passes IsActive.All and an empty string, filtering only by this account's id.
            BN_AcctOwnerDT = BN_AcctOwnerObj.Select_All(IsActive.All, RowID_, "")
            For I = 0 To BN_AcctOwnerDT.Rows.Count - 1
                Dim BN_Customer_ID As Long = GetNumericValue(BN_AcctOwnerDT.Rows(I).Item("BN_Customer_ID"), -1)
                Dim LegalPost As String = GetStringValue(BN_AcctOwnerDT.Rows(I).Item("LegalPost"), "")
                Dim RowDesc As String = GetStringValue(BN_AcctOwnerDT.Rows(I).Item("RowDesc"), "")

                GridEX1.AddItem()
                GridEX1.GetRow(I).BeginEdit()
                GridEX1.GetRow(I).Cells("BN_Customer_ID").Value = BN_Customer_ID
                GridEX1.GetRow(I).Cells("LegalPost").Value = LegalPost
                GridEX1.GetRow(I).Cells("RowDesc").Value = RowDesc
                GridEX1.GetRow(I).EndEdit()

                ' Called after the id cell is written, because the lookup reads the customer id
                ' from that cell.
                Show_BN_Customer_ID_Info_In_Grid(I)
            Next

            Dim BN_AcctSignatureObj As New ERP_DatabaseLayer.Banking.BN_AccountSignatureHolder
            Dim BN_AcctSignatureDT As New DataTable
            BN_AcctSignatureDT = BN_AcctSignatureObj.Select_All(IsActive.All, RowID_, "")
            For I = 0 To BN_AcctSignatureDT.Rows.Count - 1
                Dim BN_Customer_ID As Long = GetNumericValue(BN_AcctSignatureDT.Rows(I).Item("BN_Customer_ID"), -1)
                Dim LegalPost As String = GetStringValue(BN_AcctSignatureDT.Rows(I).Item("LegalPost"), "")
                Dim RelationToAccountOwner As String = GetStringValue(BN_AcctSignatureDT.Rows(I).Item("RelationToAccountOwner"), "")
                Dim RowDesc As String = GetStringValue(BN_AcctSignatureDT.Rows(I).Item("RowDesc"), "")

                ' Same index rule as GridEX1: GridEX2 must start empty.
                GridEX2.AddItem()
                GridEX2.GetRow(I).BeginEdit()
                GridEX2.GetRow(I).Cells("BN_Customer_ID").Value = BN_Customer_ID
                GridEX2.GetRow(I).Cells("LegalPost").Value = LegalPost
                GridEX2.GetRow(I).Cells("RelationToAccountOwner").Value = RelationToAccountOwner
                GridEX2.GetRow(I).Cells("RowDesc").Value = RowDesc
                GridEX2.GetRow(I).EndEdit()

                Show_BN_Customer_ID_Info_In_Grid_2(I)
            Next


            result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        End Try
        ' Only a caught exception leads here. An account that is simply missing shows no error.
        If result = False Then Err_.MsgErr()
    End Sub
    ''' <summary>
    ''' Empties every legal field. A later UPDATE_ would then save -1 for both legal type ids and
    ''' blank legal texts.
    ''' </summary>
    Private Sub Clear_Legal_Info()
        ucfBN_Fix_LegalAccountType.ID = -1
        BN_LegalAccountType_ID_ = -1

        txtBN_LegalAccountType_ID_N.Text = ""
        txtLegalAccActivityPlace.Text = ""
        txtLegalAccActivityType.Text = ""
        txtLegalAccCaption.Text = ""
        txtLegalAccMoreInfo.Text = ""
        txtLegalAccMoreInfo.Text = ""
        txtLegalAccRegisterNo.Text = ""
    End Sub

    ''' <summary>
    ''' Two-step lookup: the customer row gives GN_Person_ID, and the person row gives the code and
    ''' name for the two boxes. If the customer row is missing, the lookup runs with -1. If no
    ''' person row is found, the boxes keep their old text.
    ''' </summary>
    Private Sub Show_BN_Customer_ID_Info()
        Try
            Dim GN_Person_ID As Long = -1

            Dim BN_CustomerObj As New ERP_DatabaseLayer.Banking.BN_Customer
            Dim BN_CustomerDT As New DataTable
            BN_CustomerDT = BN_CustomerObj.Select_By_RowID(BN_Customer_ID_)
            If BN_CustomerDT.Rows.Count > 0 Then
                GN_Person_ID = GetNumericValue(BN_CustomerDT.Rows(0).Item("GN_Person_ID"), -1)
            End If
            Dim GN_PersonObj As New ERP_DatabaseLayer.General.GN_Person
            Dim GN_PersonDT As New DataTable
            GN_PersonDT = GN_PersonObj.Select_By_RowID(GN_Person_ID)
            If GN_PersonDT.Rows.Count > 0 Then
                txtBN_Customer_ID_C.Text = GetStringValue(GN_PersonDT.Rows(0).Item("RowCode"), "")
                txtBN_Customer_ID_N.Text = GetStringValue(GN_PersonDT.Rows(0).Item("RowName"), "")
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Reads the row's customer id cell as text and converts it with CLng. An empty cell makes CLng
    ''' throw; the exception is swallowed and the row is left without display values.
    ''' </summary>
    Private Sub Show_BN_Customer_ID_Info_In_Grid(ByVal RowIndex_ As Integer)
        Try
            Dim GN_Person_ID As Long = -1

            Dim BN_CustomerObj As New ERP_DatabaseLayer.Banking.BN_Customer
            Dim BN_CustomerDT As New DataTable
            BN_CustomerDT = BN_CustomerObj.Select_By_RowID(CLng(GetStringValue(GridEX1.GetRow(RowIndex_).Cells("BN_Customer_ID").Value, "")))
            If BN_CustomerDT.Rows.Count > 0 Then
                GN_Person_ID = GetNumericValue(BN_CustomerDT.Rows(0).Item("GN_Person_ID"), -1)
            End If
            Dim GN_PersonObj As New ERP_DatabaseLayer.General.GN_Person
            Dim GN_PersonDT As New DataTable
            GN_PersonDT = GN_PersonObj.Select_By_RowID(GN_Person_ID)
            If GN_PersonDT.Rows.Count > 0 Then
                GridEX1.GetRow(RowIndex_).BeginEdit()
                ' UPDATE_ joins this name cell into the sub-ledger name. An owner whose lookup
                ' failed adds an empty piece, so owners "A", one failed lookup and "C" give
                ' "A--C".
                GridEX1.GetRow(RowIndex_).Cells("GN_Person_ID_C").Value = GetStringValue(GN_PersonDT.Rows(0).Item("RowCode"), "")
                GridEX1.GetRow(RowIndex_).Cells("GN_Person_ID_N").Value = GetStringValue(GN_PersonDT.Rows(0).Item("RowName"), "")

                GridEX1.GetRow(RowIndex_).Cells("FatherName").Value = GetStringValue(GN_PersonDT.Rows(0).Item("FatherName"), "")
                GridEX1.GetRow(RowIndex_).Cells("NationalNumber").Value = GetStringValue(GN_PersonDT.Rows(0).Item("NationalNumber"), "")
                GridEX1.GetRow(RowIndex_).Cells("IdNumber").Value = GetStringValue(GN_PersonDT.Rows(0).Item("IdNumber"), "")
                GridEX1.GetRow(RowIndex_).Cells("DateOfBirth").Value = GetStringValue(GN_PersonDT.Rows(0).Item("DateOfBirth"), "")

                GridEX1.GetRow(RowIndex_).EndEdit()
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Same lookup for a GridEX2 row. UPDATE_ reads none of the display columns filled here.
    ''' </summary>
    Private Sub Show_BN_Customer_ID_Info_In_Grid_2(ByVal RowIndex_ As Integer)
        Try
            Dim GN_Person_ID As Long = -1

            Dim BN_CustomerObj As New ERP_DatabaseLayer.Banking.BN_Customer
            Dim BN_CustomerDT As New DataTable
            BN_CustomerDT = BN_CustomerObj.Select_By_RowID(CLng(GetStringValue(GridEX2.GetRow(RowIndex_).Cells("BN_Customer_ID").Value, "")))
            If BN_CustomerDT.Rows.Count > 0 Then
                GN_Person_ID = GetNumericValue(BN_CustomerDT.Rows(0).Item("GN_Person_ID"), -1)
            End If
            Dim GN_PersonObj As New ERP_DatabaseLayer.General.GN_Person
            Dim GN_PersonDT As New DataTable
            GN_PersonDT = GN_PersonObj.Select_By_RowID(GN_Person_ID)
            If GN_PersonDT.Rows.Count > 0 Then
                GridEX2.GetRow(RowIndex_).BeginEdit()
                GridEX2.GetRow(RowIndex_).Cells("GN_Person_ID_C").Value = GetStringValue(GN_PersonDT.Rows(0).Item("RowCode"), "")
                GridEX2.GetRow(RowIndex_).Cells("GN_Person_ID_N").Value = GetStringValue(GN_PersonDT.Rows(0).Item("RowName"), "")

                GridEX2.GetRow(RowIndex_).Cells("FatherName").Value = GetStringValue(GN_PersonDT.Rows(0).Item("FatherName"), "")
                GridEX2.GetRow(RowIndex_).Cells("NationalNumber").Value = GetStringValue(GN_PersonDT.Rows(0).Item("NationalNumber"), "")
                GridEX2.GetRow(RowIndex_).Cells("IdNumber").Value = GetStringValue(GN_PersonDT.Rows(0).Item("IdNumber"), "")
                GridEX2.GetRow(RowIndex_).Cells("DateOfBirth").Value = GetStringValue(GN_PersonDT.Rows(0).Item("DateOfBirth"), "")

                GridEX2.GetRow(RowIndex_).EndEdit()
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Counts rows in GridEX1 whose customer id matches and returns False as soon as a second match
    ''' appears. Zero or one match returns True. For example, ids 5, 7, 5 checked for 5 reach a
    ''' count of 2 at the third row and return False.
    ''' </summary>
    Private Function IsUniqe_BN_Customer_ID_InGrid(ByVal _BN_Customer_ID As Long) As Boolean
        Dim UniqeCounter As Integer = 0
        For I = 0 To Me.GridEX1.RowCount - 1
            If GetNumericValue(Me.GridEX1.GetRow(I).Cells("BN_Customer_ID").Value, -1) = _BN_Customer_ID Then
                UniqeCounter += 1
            End If
            If UniqeCounter > 1 Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' Same check over GridEX2.
    ''' </summary>
    Private Function IsUniqe_BN_Customer_ID_InGrid_2(ByVal _BN_Customer_ID As Long) As Boolean
        Dim UniqeCounter As Integer = 0
        For I = 0 To Me.GridEX2.RowCount - 1
            If GetNumericValue(Me.GridEX2.GetRow(I).Cells("BN_Customer_ID").Value, -1) = _BN_Customer_ID Then
                UniqeCounter += 1
            End If
            If UniqeCounter > 1 Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' Returns False at the first GridEX1 row holding the id, and True only when no row holds it.
    ''' GridEX2 is not checked.
    ''' </summary>
    Private Function IsExist_BN_Customer_ID_InGrid(ByVal _BN_Customer_ID As Long) As Boolean
        For I = 0 To Me.GridEX1.RowCount - 1
            If GetNumericValue(Me.GridEX1.GetRow(I).Cells("BN_Customer_ID").Value, -1) = _BN_Customer_ID Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Shows the legal account type name. The box keeps its previous text when no row matches.
    ''' </summary>
    Private Sub Show_BN_LegalAccountType_Info()
        Try

            Dim BN_LegalAccountTypeObj As New ERP_DatabaseLayer.Banking.BN_LegalAccountType
            Dim BN_LegalAccountTypeDT As New DataTable
            BN_LegalAccountTypeDT = BN_LegalAccountTypeObj.Select_By_RowID(BN_LegalAccountType_ID_)
            If BN_LegalAccountTypeDT.Rows.Count > 0 Then
                txtBN_LegalAccountType_ID_N.Text = GetStringValue(BN_LegalAccountTypeDT.Rows(0).Item("RowName"), "")
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Trims the prefix from the app setting and appends the account number text untrimmed. For
    ''' example, prefix " 12 " and account "345" give "12345", which becomes 12345.0 through CDbl.
    ''' An empty or non-numeric result makes CDbl throw; the exception is swallowed and the
    ''' identifier box keeps its old value.
    ''' </summary>
    Private Sub Show_BankMellatID()

        Try
            Dim GS As New ERP_DatabaseLayer.General.GN_AppSetting

            Dim str_ As String = GS.Get_BN_Account_BankMellatID_Prefix.Trim & txtAccountNo.Text
            txtBankMellatID.Text = ERP_Common.Common.Common.Create_Shenase_Mellat(CDbl(str_))
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Applies the shared grid style to both grids. A styling failure is ignored, so the form still
    ''' opens.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
            ClsGeneral.SetDatagridviewStyle(Me.GridEX2)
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
End Class
