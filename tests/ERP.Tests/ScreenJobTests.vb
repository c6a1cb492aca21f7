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
