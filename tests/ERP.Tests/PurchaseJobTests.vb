Imports ERP_Common
Imports ERP_WinFormApp
Imports Janus.Windows.GridEX
Imports F = ERP.Tests.DatabaseFixture

''' <summary>
''' The purchase jobs (menu 2031xx), behind the module's licence check: each screen opened by
''' Do_Functions with the main window up, then driven through its toolbar, entry screens, fields,
''' Save and message boxes; results checked on screen and in the database.
''' </summary>
Public Class PurchaseJobTests
    Implements IClassFixture(Of MainWindowFixture)

    Private ReadOnly Main As GN_FrmMainERP
    Private ReadOnly Errors As List(Of Exception)

    Public Sub New(ByVal Fixture As MainWindowFixture)
        Main = Fixture.Main
        Errors = Fixture.Errors
        Errors.Clear()
    End Sub

#Region "A user's steps"
    Private Sub AssertNoErrors()
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    Private Shared Sub Click(ByVal Button As Button)
        Button.PerformClick()
        Application.DoEvents()
    End Sub

    Private Shared Function IdOf(ByVal Table As String, ByVal Where As String) As Long
        Return CLng(F.Scalar("SELECT MAX(RowID) FROM " & Table & " WHERE " & Where))
    End Function

    Private Shared Function Column(ByVal Grid As GridEX, ByVal Key As String) As List(Of String)
        Return Enumerable.Range(0, Grid.RowCount).Select(Function(i) Convert.ToString(Grid.GetRow(i).Cells(Key).Value)).ToList()
    End Function

    ''' <summary>Inserts a row through the layer, as the screens of other modules make it, and returns its RowID.</summary>
    Private Shared Function Made(ByVal Table As String, ByVal Insert As Func(Of SqlClient.SqlTransaction, SqlClient.SqlConnection, String, Boolean)) As Long
        Dim uid = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
        F.InTransaction(Sub(tr, cn) Assert.True(Insert(tr, cn, uid), Table))
        Return ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier(Table, uid)
    End Function

    ''' <summary>A person typed into menu 900's entry screen.</summary>
    Private Shared Function Person(ByVal Code As String, ByVal First As String, ByVal Last As String) As Long
        Dim list = OpenMenu(Of GN_FrmSelectPerson)(900)
        NewPerson(list, Code, First, Last)
        list.Close()
        Return IdOf("GN_Person", "RowCode = '" & Code & "'")
    End Function

    ''' <summary>Adds Person to the list of a person type (vendors 203100100, suppliers 203100101) through its New button.</summary>
    Private Shared Function AddToType(ByVal List As GN_FrmSelectPerson_PersonType, ByVal PersonID As Long, ByVal Code As String) As GN_FrmNewPerson_PersonType
        Dim frm = OpenedBy(Of GN_FrmNewPerson_PersonType)(List.UcGridToolBar1.btnNew)
        frm.ucfGN_Person.ID = PersonID
        frm.txtRowCode.Text = Code
        Click(frm.btnSaveAndClose)
        Return frm
    End Function
#End Region

#Region "Base data"
    <Theory>
    <InlineData(203100100L, 3L)>
    <InlineData(203100101L, 5L)>
    Public Sub PersonTypeList_AddsAPersonWithItsCode_RefusesAnEmptyCode_EditsAndDeletes(ByVal Code As Long, ByVal PersonType As Long)
        Dim p1 = Person(Code & "1", "Ali", "Vendor" & PersonType)
        Dim p2 = Person(Code & "2", "Mina", "Vendor" & PersonType)
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of GN_FrmSelectPerson_PersonType)(Code)
            list.cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex = 0
            Dim frm = AddToType(list, p1, "")
            Assert.Equal({"خطا: کد را وارد کنید"}, dlg.Shown)
            frm.Close()
            dlg.Shown.Clear()
            AddToType(list, p1, "11")
            AddToType(list, p2, "12")
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.Equal(2L, CLng(F.Scalar("SELECT COUNT(*) FROM GN_Person_GN_Fix_PersonType WHERE GN_Fix_PersonType_ID = " & PersonType & " AND GN_Person_ID IN (" & p1 & "," & p2 & ")")))
            Assert.Equal({"11", "12"}, Column(list.GridEX1, "RowCode").OrderBy(Function(c) c).ToArray())

            SelectRow(list.GridEX1, "RowCode", "12")
            Dim edit = OpenedBy(Of GN_FrmNewPerson_PersonType)(list.UcGridToolBar1.btnEdit)
            Assert.Equal(CDbl(p2), edit.ucfGN_Person.ReturnId)
            edit.txtRowCode.Text = "13"
            Click(edit.btnSaveAndClose)
            Assert.Contains("13", Column(list.GridEX1, "RowCode"))

            SelectRow(list.GridEX1, "RowCode", "13")
            list.UcGridToolBar1.btnDelete.RaiseClick()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal({"11"}, Column(list.GridEX1, "RowCode").ToArray())
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM GN_Person_GN_Fix_PersonType WHERE GN_Person_ID = " & p2)))
            list.Close()
        End Using
    End Sub

    ''' <summary>Runs a menu code as the tree does and returns the one screen it opened.</summary>
    Private Shared Function Opened(ByVal Code As Long) As Form
        Dim before = Application.OpenForms.Cast(Of Form)().ToList()
        ERP_WinFormApp.General.GN_MenuClickEvent.Do_Functions(Code)
        Application.DoEvents()
        Return Assert.Single(Application.OpenForms.Cast(Of Form)().Except(before))
    End Function

    Private Shared Function Find(Of T As Control)(ByVal Frm As Form, ByVal Name As String) As T
        Return CType(Frm.GetType().GetProperty(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).GetValue(Frm), T)
    End Function

    ''' <summary>Types a name into the entry screen that the list's toolbar button shows and saves it.</summary>
    Private Shared Sub TypeName(ByVal List As Form, ByVal Button As Func(Of MelriRia.ucGridToolBar, DevComponents.DotNetBar.ButtonItem), ByVal Name As String)
        Dim before = Application.OpenForms.Cast(Of Form)().ToList()
        Button(Find(Of MelriRia.ucGridToolBar)(List, "UcGridToolBar1")).RaiseClick()
        Application.DoEvents()
        Dim frm = Assert.Single(Application.OpenForms.Cast(Of Form)().Except(before))
        Find(Of TextBox)(frm, "txtRowName").Text = Name
        Click(Find(Of Button)(frm, "btnSaveAndClose"))
        If Not frm.IsDisposed Then frm.Close()
    End Sub

    <Theory>
    <InlineData(203100102L, "PR_InvoiceIncreaseType", "", "خطا: نوع اضافات فاکتور خرید را وارد کنید")>
    <InlineData(203100103L, "PR_InvoiceDecreaseType", "", "خطا: نوع کسورات فاکتور خرید را وارد کنید")>
    <InlineData(203100104L, "GN_PersonCategoryType", " AND GN_Fix_PersonType_ID = 3", "خطا: نوع طبقه بندی را وارد کنید")>
    <InlineData(203100105L, "GN_PersonCategoryType", " AND GN_Fix_PersonType_ID = 5", "خطا: نوع طبقه بندی را وارد کنید")>
    <InlineData(203100106L, "PR_AccDocPatternType_InvoiceH", "", "خطا: نوع فاکتور خرید را وارد کنید")>
    <InlineData(203100107L, "PR_AccDocPatternType_InvoiceReturnH", "", "خطا: نوع فاکتور برگشت از خرید را وارد کنید")>
    Public Sub NamedTypeList_AddsEditsAndDeletes_RefusingAnEmptyOrRepeatedName(ByVal Code As Long, ByVal Table As String, ByVal Where As String, ByVal Refusal As String)
        Dim NewButton As Func(Of MelriRia.ucGridToolBar, DevComponents.DotNetBar.ButtonItem) = Function(b) b.btnNew
        Using dlg As New Dialogs(Main)
            Dim list = Opened(Code)
            Dim grid = Find(Of GridEX)(list, "GridEX1")
            TypeName(list, NewButton, "")
            Assert.Equal({Refusal}, dlg.Shown)
            dlg.Shown.Clear()
            TypeName(list, NewButton, "Freight " & Code)
            TypeName(list, NewButton, "Insurance " & Code)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.Equal(2L, CLng(F.Scalar("SELECT COUNT(*) FROM " & Table & " WHERE RowName LIKE N'% " & Code & "'" & Where)))
            Assert.Contains("Insurance " & Code, Column(grid, "RowName"))

            SelectRow(grid, "RowName", "Insurance " & Code)
            TypeName(list, Function(b) b.btnEdit, "Customs " & Code)
            Assert.Empty(dlg.Shown)
            Assert.Equal(1L, CLng(F.Scalar("SELECT COUNT(*) FROM " & Table & " WHERE RowName = N'Customs " & Code & "'" & Where)))
            TypeName(list, NewButton, "Customs " & Code)
            Assert.Equal({"خطا: نام تکراری می باشد"}, dlg.Shown)
            dlg.Shown.Clear()

            SelectRow(grid, "RowName", "Customs " & Code)
            Find(Of MelriRia.ucGridToolBar)(list, "UcGridToolBar1").btnDelete.RaiseClick()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM " & Table & " WHERE RowName = N'Customs " & Code & "'")))
            Assert.Equal({"Freight " & Code}, Column(grid, "RowName").Where(Function(n) n.EndsWith(" " & Code)).ToArray())
            list.Close()
        End Using
    End Sub
#End Region
End Class
