Imports ERP_Common
Imports ERP_WinFormApp
Imports F = ERP.Tests.DatabaseFixture

''' <summary>
''' Jobs that save data, driven through their screens' controls as a user types and clicks, with
''' the main window up; each checks the saved row. (The new financial year is saved in the start
''' chain through the company form.)
''' </summary>
Public Class ScreenJobTests
    Implements IClassFixture(Of MainWindowFixture)

    Private ReadOnly Main As GN_FrmMainERP
    Private ReadOnly Errors As List(Of Exception)

    Public Sub New(ByVal Fixture As MainWindowFixture)
        Main = Fixture.Main
        Errors = Fixture.Errors
        Errors.Clear()
    End Sub

    ''' <summary>Shows a new entry screen as its list screen does (New, Show).</summary>
    Private Shared Function Open(Of T As {Form, New})() As T
        Dim frm As New T
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Sub AssertNoErrors()
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    <Fact>
    Public Sub NewPerson_FromTheMainMenusPersonList_IsSaved()
        Assert.True(Main.mnuBaseInfo_GN.Visible AndAlso Main.mnuGN_FrmSelectPerson.Visible)
        Using dlg As New Dialogs(Main)
            Main.mnuGN_FrmSelectPerson.RaiseClick()
            Application.DoEvents()
            Dim list = Assert.Single(OpenForms(Of GN_FrmSelectPerson)())
            list.UcGridToolBar1.btnNew.RaiseClick()
            Application.DoEvents()
            Dim frm = Assert.Single(OpenForms(Of GN_FrmNewPerson)())
            ' Picked by its text, as a user does (see runtime-faults.md: the screen's own preselection by value finds nothing under Mono).
            frm.cboGN_Fix_PersonOrCompany_ID.SelectedIndex = frm.cboGN_Fix_PersonOrCompany_ID.FindStringExact("شخص")
            frm.txtRowCode.Text = "7001"
            frm.txtFirstName.Text = "Ali"
            frm.txtLastName.Text = "Rezaei"
            frm.btnSaveAndClose.PerformClick()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.True(frm.IsDisposed, "the person screen stays open after save")
            Assert.Equal("Ali Rezaei", F.Scalar("SELECT RowName FROM GN_Person WHERE RowCode = '7001'"))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub NewAccountGroup_IsSaved_AndItsCodeIsThenRefused()
        Using dlg As New Dialogs(Main)
            For Each name In {"Group nine", "Group nine again"}
                Dim frm = Open(Of AC_FrmNewAccountGroup)()
                frm.ucfAC_Fix_AccountType_ID.ID = 1
                frm.txtRowCode.Text = "9"
                frm.txtRowName.Text = name
                frm.ucfAC_Fix_AccountGroupType.ID = 1
                frm.btnSaveAndClose.PerformClick()
                Application.DoEvents()
                frm.Dispose()
            Next
            AssertNoErrors()
            Assert.Equal("خطا: کد تکراری می باشد", Assert.Single(dlg.Shown))
        End Using
        Dim rows = F.Rows("SELECT RowName, GN_Company_ID, AC_Fix_AccountType_ID FROM AC_AccountGroup WHERE RowCode = '9'")
        Assert.Equal("Group nine", Assert.Single(rows.Rows)("RowName"))
        Assert.Equal(PublicVariables.CurrentCompanyInfo_.RowID, CLng(rows.Rows(0)("GN_Company_ID")))
    End Sub

    <Fact>
    Public Sub NewWarehouseType_ThenNewWarehouseOfThatType_AreSaved()
        Using dlg As New Dialogs(Main)
            Dim typeForm = Open(Of WH_FrmNewWarehouseType)()
            typeForm.txtRowName.Text = "Cold store"
            typeForm.btnSaveAndClose.PerformClick()
            Application.DoEvents()
            Dim typeID = CLng(F.Scalar("SELECT RowID FROM WH_WarehouseType WHERE RowName = N'Cold store'"))

            Dim frm = Open(Of WH_FrmNewWarehouse)()
            frm.ucfWH_WarehouseType.ID = typeID
            frm.txtRowName.Text = "North warehouse"
            frm.btnSaveAndClose.PerformClick()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.True(frm.IsDisposed, "the warehouse screen stays open after save")
            Assert.Equal(typeID, CLng(F.Scalar("SELECT WH_WarehouseType_ID FROM WH_Warehouse WHERE RowName = N'North warehouse'")))
        End Using
    End Sub
End Class
