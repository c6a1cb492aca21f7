Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Rendering
Imports Janus.Windows.GridEX
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.CommodityManagement
Imports ERP_DatabaseLayer.HumanAndOrganization
Public Class ClsGeneral
    ''' <summary>
    ''' Each shared array holds the rows last copied from one kind of list, so that another form can
    ''' paste them later. They live for the whole process and are shared by every form.
    ''' </summary>
    Public Shared AC_Copy_Paste_DocD_() As AC_Copy_Paste_DocD
    Public Shared AC_Copy_Paste_Project_() As AC_Copy_Paste_Project
    Public Shared AC_Copy_Paste_ExpenseCenter_() As AC_Copy_Paste_ExpenseCenter
    Public Shared AC_Copy_Paste_AccountTree_() As AC_Copy_Paste_AccountTree
    Public Shared CM_Copy_Paste_GoodCategory_() As CM_Copy_Paste_GoodCategory
    Public Shared HO_Copy_Paste_OrganizationChart_() As HO_Copy_Paste_OrganizationChart
    Public Shared GN_Copy_Paste_PersonCategory_() As GN_Copy_Paste_PersonCategory

    ''' <summary>
    ''' Fills a form's X_Right_Location and X_Left_Location fields, which its ApplyLanguage reads,
    ''' from control X the first time: the designer's place for right-to-left, and that place
    ''' mirrored in the control's parent for left-to-right.
    ''' </summary>
    Public Shared Sub Save_Control_Locations(ByVal Form_ As Form)
        Const Flags_ As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public
        For Each Field_ In Form_.GetType().GetFields(Flags_)
            If Not Field_.Name.EndsWith("_Right_Location") OrElse Not CType(Field_.GetValue(Form_), Point).IsEmpty Then Continue For
            Dim Name_ As String = Field_.Name.Substring(0, Field_.Name.Length - "_Right_Location".Length)
            Dim Property_ = Form_.GetType().GetProperty(Name_, Flags_)
            Dim ControlField_ = Form_.GetType().GetField(Name_, Flags_)
            Dim Control_ As Control = TryCast(If(Property_ IsNot Nothing, Property_.GetValue(Form_, Nothing), ControlField_?.GetValue(Form_)), Control)
            If Control_ Is Nothing OrElse Control_.Parent Is Nothing Then Continue For
            Field_.SetValue(Form_, Control_.Location)
            Dim Left_ = Form_.GetType().GetField(Name_ & "_Left_Location", Flags_)
            If Left_ IsNot Nothing Then Left_.SetValue(Form_, New Point(Control_.Parent.ClientSize.Width - Control_.Right, Control_.Top))
        Next
    End Sub

    ''' <summary>
    ''' Any exception is caught and ignored. If the image file cannot be loaded, the main window
    ''' keeps its current background.
    ''' </summary>
    Public Shared Sub SetBackgroundImage()
        Try
            GN_FrmMainERP.BackgroundImage = System.Drawing.Bitmap.FromFile(My.Settings.BackGrnImgPath)
            GN_FrmMainERP.BackgroundImageLayout = My.Settings.BackGrnImgLayout
            If My.Settings.BackGrnImgLayout = 4 Then GN_FrmMainERP.BackgroundImageLayout = ImageLayout.None
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The grid's colour scheme is mapped from the saved theme. Themes other than Black, Blue and
    ''' Silver leave the grid unchanged.
    ''' </summary>
    Public Shared Sub SetDatagridviewStyle(ByVal datagridView_Value As Janus.Windows.GridEX.GridEX)
        Select Case My.Settings.Office2007Colortable
            Case eOffice2007ColorScheme.Black
                datagridView_Value.Office2007ColorScheme = Janus.Windows.GridEX.Office2007ColorScheme.Black
            Case eOffice2007ColorScheme.Blue
                datagridView_Value.Office2007ColorScheme = Janus.Windows.GridEX.Office2007ColorScheme.Blue
            Case eOffice2007ColorScheme.Silver
                datagridView_Value.Office2007ColorScheme = Janus.Windows.GridEX.Office2007ColorScheme.Silver
        End Select
    End Sub
    ''' <summary>
    ''' Returns True only when a form with this name is already open. That form is restored if
    ''' minimized and then focused.
    ''' </summary>
    Public Shared Function IsFormOpen(ByVal FormName_ As String) As Boolean
        Dim OpenFrm As Boolean = False
        Try
            For Each f As Form In My.Application.OpenForms
                ' The name comparison ignores case, and only the first matching form is used.
                If f.Name.ToUpper = FormName_.ToUpper Then
                    If f.WindowState = FormWindowState.Minimized Then
                        f.WindowState = FormWindowState.Normal
                    End If
                    f.Focus()
                    OpenFrm = True
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
        Return OpenFrm
    End Function
    ''' <summary>
    ''' The server date is read as a month-day-year string and converted to a Persian-calendar date
    ''' string.
    ''' </summary>
    Public Shared Function Get_FDate_Server() As String
        Dim Date_Server_FarsiDay As String = ""
        Try
            Dim Date_Server As String = Functions.Get_ServerDate_MMDDYYYY()
            Date_Server_FarsiDay = WelmeviaLibrary.FarsiDate.Fa_Date(CDate(Date_Server))
        Catch ex As Exception
        End Try
        ' The result stays empty if reading the server date or converting it throws.
        Return Date_Server_FarsiDay
    End Function

End Class
