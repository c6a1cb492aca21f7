Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.ERPFileDB
Imports ERP_Common
Imports System
Imports System.IO
Imports System.Math
Imports System.IO.File
Imports System.IO.Path
Imports System.Data
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.Msg
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports WelmeviaLibrary.WelmeviaConvert
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.AdvTree
Imports Janus
Imports Janus.Windows.GridEX
Imports Janus.Windows
Imports MelriRia
Imports ERP_DatabaseLayer.Banking
Imports System.Drawing

''' <summary>
''' Lets staff keep each customer's photo and per-account signature image for one account. The grids
''' list the account's owners and signature holders. Whichever grid's tab is selected supplies
''' selected_BN_Customer_ID, and every photo and signature action works on that customer.
''' </summary>
Public Class BN_FrmNewAccount_2

    ''' <summary>
    ''' Account row the form works on. SHOW_INFO_, both grid fills and all signature lookups read it
    ''' during Load, so the caller must set it before showing the form.
    ''' </summary>
    Public RowID_ As Int64 = -1
    Public CalledForm_ As Form = Nothing


    ''' <summary>
    ''' Customer of the current row on the selected tab, or -1 when there is none. Show_Customer_Pic
    ''' and Show_Customer_Sign rewrite it. The select buttons refuse to act while it is -1, and the
    ''' insert, delete and view methods all key on it.
    ''' </summary>
    Dim selected_BN_Customer_ID As Int64 = -1
    ''' <summary>
    ''' Holds the bytes of the last chosen file. The select handlers fill it, and
    ''' INSERT_BN_Customer_Photo or INSERT_BN_Customer_Sign stores it, so the read must finish
    ''' before the insert is called.
    ''' </summary>
    Dim FileBuffer_() As Byte

    ''' <summary>
    ''' Read only in FormLoadEvents, so a change after Load has no effect on the window state.
    ''' </summary>
    Dim IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return Me.IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)

            Me.IsShowMaximized_ = value

        End Set
    End Property

    Dim WhereCondition_ As String = ""

    Public Property WhereCondition() As String
        Get
            Return Me.WhereCondition_
        End Get
        Set(ByVal value As String)
            Me.WhereCondition_ = value
        End Set
    End Property


#Region "Form Events"

    ''' <summary>
    ''' Saving settings on close pairs with LoadSettings at the end of FormLoadEvents.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed

        SaveSettings()

    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        FormLoadEvents()

    End Sub

    ''' <summary>
    ''' KeyPreview is on, so these keys reach the form even while a grid has focus. Escape closes
    ''' the form, and the F2, Insert and F3 cases do nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode

            Case Keys.Escape
                Me.Close()

            Case Keys.F2, Keys.Insert

            Case Keys.F3

        End Select

    End Sub

#End Region

#Region "Control Events"

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Both grids share this handler. Each Show method recomputes selected_BN_Customer_ID from the
    ''' same tab, so the photo and the signature always belong to the same customer.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles GridEX1.CurrentCellChanged, GridEX2.CurrentCellChanged
        Show_Customer_Pic()
        Show_Customer_Sign()
    End Sub

    ''' <summary>
    ''' A tab switch changes which grid's current row is read, so both images and the caption must
    ''' be reloaded.
    ''' </summary>
    Private Sub TabControl1_SelectedTabChanged(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.TabStripTabChangedEventArgs) Handles TabControl1.SelectedTabChanged
        Show_Customer_Pic()
        Show_Customer_Sign()
    End Sub

    ''' <summary>
    ''' Flow is: guard, pick a file, read it into FileBuffer_, replace the stored photo. The Finally
    ''' block reloads the picture even when the guard exits or a step fails, so the box always
    ''' matches the database.
    ''' </summary>
    Private Sub btnSelectPic1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectPic1.Click
        Try

            If Me.selected_BN_Customer_ID = -1 Then
                Exit Sub
            End If

            Dim F_ As New OpenFileDialog()
            With F_
                .Filter = "Image files (*.jpg)|*.jpg|All files (*.*)|*.*"
                .ShowDialog()
            End With

            ' The dialog result is not checked. A cancelled dialog leaves FileName empty, which
            ' this test treats as no choice.
            If F_.FileName.Trim.Length > 0 Then

                Try

                    Dim fileName As String = F_.FileName
                    Dim Stream_ As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                    Me.FileBuffer_ = New Byte(Stream_.Length - 1) {}
                    Stream_.Read(Me.FileBuffer_, 0, Stream_.Length)
                    Stream_.Close()
                    ' Only the extension is taken from the path here; the image bytes come from
                    ' FileBuffer_.
                    Me.INSERT_BN_Customer_Photo(fileName)

                Catch ex As Exception
                    Msg.Err(ex.Message, "خطا")
                End Try

            End If
        Catch ex As Exception
        Finally
            Show_Customer_Pic()
        End Try

    End Sub

    ''' <summary>
    ''' Answering No leaves the stored photo untouched. Otherwise the photo is deleted and the box
    ''' is reloaded, so it shows empty.
    ''' </summary>
    Private Sub btnDelete1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete1.Click

        If Msg.Question("آیا از حذف تصویر مطمئن هستید", "حذف تصویر") = MsgBoxResult.No Then
            Exit Sub
        End If

        Me.DELETE_BN_Customer_Photo()
        Me.Show_Customer_Pic()


    End Sub

    Private Sub btnView1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnView1.Click
        Me.OpenFileByOperatingSystem_1()
    End Sub

    ''' <summary>
    ''' Works like btnSelectPic1_Click, but the stored signature belongs to this account as well as
    ''' to the customer.
    ''' </summary>
    Private Sub btnSelectPic2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectPic2.Click
        Try
            If Me.selected_BN_Customer_ID = -1 Then
                Exit Sub
            End If

            Dim F_ As New OpenFileDialog()
            With F_
                .Filter = "Image files (*.jpg)|*.jpg|All files (*.*)|*.*"
                .ShowDialog()
            End With

            If F_.FileName.Trim.Length > 0 Then

                Try

                    Dim fileName As String = F_.FileName
                    Dim Stream_ As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                    Me.FileBuffer_ = New Byte(Stream_.Length - 1) {}
                    Stream_.Read(Me.FileBuffer_, 0, Stream_.Length)
                    Stream_.Close()
                    Me.INSERT_BN_Customer_Sign(fileName)

                Catch ex As Exception
                    Msg.Err(ex.Message, "خطا")
                End Try

            End If
        Catch ex As Exception

        Finally
            Show_Customer_Sign()

        End Try

    End Sub

    Private Sub btnDelete2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete2.Click

        If Msg.Question("آیا از حذف تصویر مطمئن هستید", "حذف تصویر") = MsgBoxResult.No Then
            Exit Sub
        End If

        Me.DELETE_BN_Customer_Sign()
        Me.Show_Customer_Sign()

    End Sub

    Private Sub btnView2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnView2.Click
        Me.OpenFileByOperatingSystem_2()
    End Sub

#End Region

#Region "Form Functions"

    ''' <summary>
    ''' Order matters. The account fields and grids must be loaded before LoadSettings styles the
    ''' grids.
    ''' </summary>
    Private Sub FormLoadEvents()

        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
        Set_ucf_Properties()
        SHOW_INFO_()
        Fill_Grid_1()
        Fill_Grid_2()
        SetUserAccess()
        LoadSettings()

    End Sub

    Private Sub Set_ucf_Properties()

    End Sub

    ''' <summary>
    ''' A missing account row leaves both text boxes empty without an error. Only an exception
    ''' leaves IsDone_ False and shows the error message.
    ''' </summary>
    Private Sub SHOW_INFO_()

        Dim IsDone_ As Boolean = False
        PublicVariables.Err_.ClearErr()

#Region "Try"
        Try
            Dim BN_Account_ = New BN_Account()
            Dim dt_ As New DataTable
            dt_ = BN_Account_.Select_By_RowID(Me.RowID_)
            If dt_.Rows.Count > 0 Then
                Me.txtAccountNo.Text = GetStringValue(dt_.Rows(0)("AccountNo"), "")
                Me.txtFDateOpen.Text = GetStringValue(dt_.Rows(0)("FDateOpen"), "")
            End If

            IsDone_ = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message

        End Try
#End Region

        If Not IsDone_ Then PublicVariables.Err_.MsgErr()

    End Sub

    ''' <summary>
    ''' Loads every owner of the account, whatever their active state, so inactive owners can still
    ''' have images edited.
    ''' </summary>
    Public Sub Fill_Grid_1()
        Dim dt As DataTable
        Dim obj = New BN_AccountOwner()
        dt = obj.Select_All(Enums.IsActive.All, Me.RowID_, "")
        Me.GridEX1.DataSource = dt
    End Sub

    ''' <summary>
    ''' Same as Fill_Grid_1, but for signature holders of the account.
    ''' </summary>
    Public Sub Fill_Grid_2()
        Dim dt As DataTable
        Dim obj = New BN_AccountSignatureHolder()
        dt = obj.Select_All(Enums.IsActive.All, Me.RowID_, "")
        Me.GridEX2.DataSource = dt
    End Sub

    ''' <summary>
    ''' The caption, customer ID and picture are cleared first, so any failure leaves an empty,
    ''' unselected state. With an empty grid, CurrentRow is Nothing, the cell read throws, and the
    ''' outer Catch keeps the ID at -1.
    ''' </summary>
    Private Sub Show_Customer_Pic()

        Try

            Me.PictureBox1.Image = Nothing
            Me.txtSelected_GN_Person_ID_N.Text = ""
            Me.selected_BN_Customer_ID = -1

            Select Case Me.TabControl1.SelectedTabIndex
                Case 0
                    Me.selected_BN_Customer_ID = GetNumericValue(GridEX1.CurrentRow.Cells("BN_Customer_ID").Value, -1)
                    Me.txtSelected_GN_Person_ID_N.Text = GetStringValue(GridEX1.CurrentRow.Cells("GN_Person_ID_N").Value, "")

                Case 1

                    Me.selected_BN_Customer_ID = GetNumericValue(GridEX2.CurrentRow.Cells("BN_Customer_ID").Value, -1)
                    Me.txtSelected_GN_Person_ID_N.Text = GetStringValue(GridEX2.CurrentRow.Cells("GN_Person_ID_N").Value, "")

            End Select

            Try

                Dim BN_Customer_Photo_ = New BN_Customer_Photo()
                ' The photo is looked up by customer alone, so one customer shows the same photo
                ' under every account. The signature lookup also uses RowID_. If there is no
                ' image, FromStream throws and the box stays empty.
                Dim s_ As MemoryStream = BN_Customer_Photo_.GetImage(Me.selected_BN_Customer_ID)
                Me.PictureBox1.Image = Image.FromStream(s_)

            Catch ex As Exception

            End Try

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors Show_Customer_Pic for PictureBox2. It resets and recomputes the same shared customer
    ''' ID and caption.
    ''' </summary>
    Private Sub Show_Customer_Sign()

        Try

            Me.PictureBox2.Image = Nothing
            Me.txtSelected_GN_Person_ID_N.Text = ""
            Me.selected_BN_Customer_ID = -1

            Select Case Me.TabControl1.SelectedTabIndex
                Case 0
                    Me.selected_BN_Customer_ID = GetNumericValue(GridEX1.CurrentRow.Cells("BN_Customer_ID").Value, -1)
                    Me.txtSelected_GN_Person_ID_N.Text = GetStringValue(GridEX1.CurrentRow.Cells("GN_Person_ID_N").Value, "")

                Case 1

                    Me.selected_BN_Customer_ID = GetNumericValue(GridEX2.CurrentRow.Cells("BN_Customer_ID").Value, -1)
                    Me.txtSelected_GN_Person_ID_N.Text = GetStringValue(GridEX2.CurrentRow.Cells("GN_Person_ID_N").Value, "")

            End Select

            Try

                Dim BN_Customer_Sign_ = New BN_Customer_Sign()
                Dim s_ As MemoryStream = BN_Customer_Sign_.GetImage(Me.selected_BN_Customer_ID, Me.RowID_)
                Me.PictureBox2.Image = Image.FromStream(s_)

            Catch ex As Exception

            End Try

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the photo inside one transaction: it finds the existing row, deletes it, then
    ''' inserts FileBuffer_ with the extension of the path, so "C:\a\b.jpg" gives ".jpg". A False
    ''' from either step skips Commit, so the old photo is not lost.
    ''' </summary>
    Private Function INSERT_BN_Customer_Photo(ByVal filePath_ As String) As Boolean

        Dim IsDone_ As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim cn_ As New SqlConnection(PublicVariables.CnStringFileDB)

#Region "Try"
        Try
            cn_.Open()
            Dim t_ As SqlTransaction = cn_.BeginTransaction

            Dim obj = New BN_Customer_Photo(t_, cn_)
            Dim _RowID As Int64 = obj.Get_RowID_By_BN_Customer_ID(Me.selected_BN_Customer_ID)

            If Not obj.Delete_(_RowID) Then Exit Try


            If Not obj.Insert_(Me.selected_BN_Customer_ID, Me.FileBuffer_, "", Path.GetExtension(filePath_)) Then
                Exit Try
            End If

            t_.Commit()
            IsDone_ = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message

        End Try
#End Region


        ' Closing the connection while a transaction is uncommitted rolls it back. This undoes a
        ' delete whose insert failed.
        If cn_.State = ConnectionState.Open Then cn_.Close()
        If Not IsDone_ Then PublicVariables.Err_.MsgErr()

        Return IsDone_

    End Function

    ''' <summary>
    ''' Removes the customer's photo row in its own transaction. A False from Delete_ skips the
    ''' commit and shows the stored error.
    ''' </summary>
    Private Function DELETE_BN_Customer_Photo() As Boolean

        Dim IsDone_ As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim cn_ As New SqlConnection(PublicVariables.CnStringFileDB)

#Region "Try"
        Try
            cn_.Open()
            Dim t_ As SqlTransaction = cn_.BeginTransaction

            Dim obj = New BN_Customer_Photo(t_, cn_)
            Dim _RowID As Int64 = obj.Get_RowID_By_BN_Customer_ID(Me.selected_BN_Customer_ID)

            If Not obj.Delete_(_RowID) Then Exit Try

            t_.Commit()
            IsDone_ = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message

        End Try
#End Region


        If cn_.State = ConnectionState.Open Then cn_.Close()
        If Not IsDone_ Then PublicVariables.Err_.MsgErr()

        Return IsDone_

    End Function

    ''' <summary>
    ''' Does nothing when the customer has no stored photo. Otherwise it writes the image to the
    ''' temp folder under a fixed name plus the stored extension, so ".jpg" gives "TmpFileName.jpg",
    ''' and lets the shell open it with the associated program.
    ''' </summary>
    Private Sub OpenFileByOperatingSystem_1()
        Try
            Dim BN_Customer_Photo_ As New BN_Customer_Photo()

            If BN_Customer_Photo_.Get_RowID_By_BN_Customer_ID(Me.selected_BN_Customer_ID) = -1 Then
                Exit Sub
            End If

            Dim TmpFolder_ As String
            Dim TmpFileName_ As String
            Dim TmpFileExtension_ As String
            Dim _RowID As Int64
            Dim s_ As New MemoryStream()

            ' _RowID holds the customer ID, because GetImage is keyed by customer just as in
            ' Show_Customer_Pic.
            _RowID = Me.selected_BN_Customer_ID
            TmpFileExtension_ = BN_Customer_Photo_.Get_FileExtension_By_BN_Customer_ID(Me.selected_BN_Customer_ID)
            s_ = BN_Customer_Photo_.GetImage(_RowID)
            TmpFolder_ = My.Computer.FileSystem.SpecialDirectories.Temp
            TmpFileName_ = "TmpFileName" & TmpFileExtension_

            ' The same temp file name is reused for every view, so each view overwrites the
            ' previous file.
            File.WriteAllBytes(TmpFolder_ + "/" + TmpFileName_, DirectCast(s_.ToArray(), Byte()))
            Dim proc = New Process()
            proc.StartInfo.WorkingDirectory = TmpFolder_
            proc.StartInfo.FileName = TmpFileName_
            proc.Start()
            proc.Dispose()

        Catch ex As System.Exception

            Msg.Err(ex.Message, "خطا")

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Same replace pattern as INSERT_BN_Customer_Photo, but the row is found and inserted by both
    ''' customer and account RowID_. The same customer can therefore have a different signature on
    ''' each account.
    ''' </summary>
    Private Function INSERT_BN_Customer_Sign(ByVal filePath_ As String) As Boolean

        Dim IsDone_ As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim cn_ As New SqlConnection(PublicVariables.CnStringFileDB)

#Region "Try"
        Try
            cn_.Open()
            Dim t_ As SqlTransaction = cn_.BeginTransaction

            Dim obj = New BN_Customer_Sign(t_, cn_)
            Dim _RowID As Int64 = obj.Get_RowID_By_BN_Customer_ID(Me.selected_BN_Customer_ID, Me.RowID_)

            If Not obj.Delete_(_RowID) Then Exit Try


            If Not obj.Insert_(Me.selected_BN_Customer_ID, Me.RowID_, Me.FileBuffer_, "", Path.GetExtension(filePath_)) Then
                Exit Try
            End If

            t_.Commit()
            IsDone_ = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message

        End Try
#End Region


        If cn_.State = ConnectionState.Open Then cn_.Close()
        If Not IsDone_ Then PublicVariables.Err_.MsgErr()

        Return IsDone_

    End Function

    ''' <summary>
    ''' Deletes only this account's signature for the customer. Signatures on the customer's other
    ''' accounts stay.
    ''' </summary>
    Private Function DELETE_BN_Customer_Sign() As Boolean

        Dim IsDone_ As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim cn_ As New SqlConnection(PublicVariables.CnStringFileDB)

#Region "Try"
        Try
            cn_.Open()
            Dim t_ As SqlTransaction = cn_.BeginTransaction

            Dim obj = New BN_Customer_Sign(t_, cn_)
            Dim _RowID As Int64 = obj.Get_RowID_By_BN_Customer_ID(Me.selected_BN_Customer_ID, Me.RowID_)

            If Not obj.Delete_(_RowID) Then Exit Try


            t_.Commit()
            IsDone_ = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message

        End Try
#End Region


        If cn_.State = ConnectionState.Open Then cn_.Close()
        If Not IsDone_ Then PublicVariables.Err_.MsgErr()

        Return IsDone_

    End Function

    ''' <summary>
    ''' Same as OpenFileByOperatingSystem_1, but the existence check, extension and bytes are all
    ''' looked up by customer and account. It writes to the same temp file name as the photo view.
    ''' </summary>
    Private Sub OpenFileByOperatingSystem_2()
        Try
            Dim BN_Customer_Sign_ As New BN_Customer_Sign()

            If BN_Customer_Sign_.Get_RowID_By_BN_Customer_ID(Me.selected_BN_Customer_ID, Me.RowID_) = -1 Then
                Exit Sub
            End If

            Dim TmpFolder_ As String
            Dim TmpFileName_ As String
            Dim TmpFileExtension_ As String
            Dim _RowID As Int64
            Dim s_ As New MemoryStream()

            _RowID = Me.selected_BN_Customer_ID
            TmpFileExtension_ = BN_Customer_Sign_.Get_FileExtension_By_BN_Customer_ID(Me.selected_BN_Customer_ID, Me.RowID_)
            s_ = BN_Customer_Sign_.GetImage(_RowID, Me.RowID_)
            TmpFolder_ = My.Computer.FileSystem.SpecialDirectories.Temp
            TmpFileName_ = "TmpFileName" & TmpFileExtension_

            File.WriteAllBytes(TmpFolder_ + "/" + TmpFileName_, DirectCast(s_.ToArray(), Byte()))
            Dim proc = New Process()
            proc.StartInfo.WorkingDirectory = TmpFolder_
            proc.StartInfo.FileName = TmpFileName_
            proc.Start()
            proc.Dispose()

        Catch ex As System.Exception

            Msg.Err(ex.Message, "خطا")

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Styles both grids after they are bound. Styling errors are ignored, so the form still opens
    ''' with default grid styling.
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

#End Region

End Class
