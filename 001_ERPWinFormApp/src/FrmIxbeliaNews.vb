''' <summary>
''' Shows a web page in an embedded browser and keeps the "show at startup" checkbox in application
''' settings. The form opens maximized unless IsShowMaximized is set to False before it loads. On
''' load, the form navigates the browser and then calls SetUserAccess and LoadSettings. It then
''' forces the checkbox to checked and disabled and saves, so the stored setting ends up True after
''' every load. Closing, including with Escape, saves the checkbox value again.
''' </summary>
Public Class FrmIxbeliaNews

#Region "Constructors"
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region

#Region "Form Parameters"
    ''' <summary>
    ''' This is read only during load, so changing it after the form is shown does not change the
    ''' window state.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' آیا فرم به صورت تمام صفحه نمایش داده شود؟
    ''' </summary>
    Public Property IsShowMaximized As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    Private WhereCondition_ As String
    ''' <summary>
    ''' شرط فیلتر شدن اطلاعات را می گیرد
    ''' </summary>
    Public Property WhereCondition As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
#End Region

#Region "Form Events"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

    Private Sub ThisForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

#End Region

#Region "Procedures"
    Private Sub FormLoadEvents()
        If Me.IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        ' Navigation errors are discarded so that the settings steps below still run.
        Try
            Me.WebBrowser1.Navigate("http://zalsafen.example/index.php/ixbelianews")
        Catch ex As Exception

        End Try


        SetUserAccess()
        LoadSettings()

        ' This overrides whatever LoadSettings restored, and disabling the checkbox stops the user
        ' from changing it here.
        Me.chkShowIxbeliaNewsInStartUp.Checked = True
        Me.chkShowIxbeliaNewsInStartUp.Enabled = False

        SaveSettings()
    End Sub

    Private Sub LoadSettings()
        Try
            ' If reading the setting fails, the checkbox keeps its current value.
            Me.chkShowIxbeliaNewsInStartUp.Checked = My.Settings.chkShowIxbeliaNewsInStartUp
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SaveSettings()
        Try
            ' My.Settings.Save persists the changed value, so it survives after the application
            ' exits.
            My.Settings.chkShowIxbeliaNewsInStartUp = Me.chkShowIxbeliaNewsInStartUp.Checked
            My.Settings.Save()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SetUserAccess()
    End Sub
#End Region

End Class
