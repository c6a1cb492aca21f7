''' <summary>
''' Message windows of the program. A text that holds Persian or Arabic letters is shown right to
''' left. Question and Delete return the button the user chose.
''' </summary>
Public NotInheritable Class Msg

    ''' <summary>Shows an error.</summary>
    Public Shared Sub Err(ByVal Text_ As String, ByVal Caption_ As String)
        Show_(Text_, Caption_, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
    End Sub

    ''' <summary>
    ''' Visual Basic's Err object. Files that import Msg also read Err.Number and Err.Description;
    ''' there the name Err binds to this class, and this overload hands the object on.
    ''' </summary>
    Public Shared Function Err() As ErrObject
        Return Information.Err()
    End Function

    ''' <summary>Shows the message of a database error, usually the text GetFarsiException made.</summary>
    Public Shared Sub ErrSql(ByVal Text_ As String)
        Show_(Text_, "خطا", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
    End Sub

    ''' <summary>Shows a notice.</summary>
    Public Shared Sub Info(ByVal Text_ As String, Optional ByVal Caption_ As String = "توجه")
        Show_(Text_, Caption_, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
    End Sub

    ''' <summary>Asks Yes or No; Yes is the default button.</summary>
    Public Shared Function Question(ByVal Text_ As String, ByVal Caption_ As String) As MsgBoxResult
        Return Show_(Text_, Caption_, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
    End Function

    ''' <summary>Asks before a delete; No is the default button, so Enter deletes nothing.</summary>
    Public Shared Function Delete(ByVal Text_ As String, ByVal Caption_ As String) As MsgBoxResult
        Return Show_(Text_, Caption_, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
    End Function

    ''' <summary>
    ''' The Persian message for a SQL Server error, by its number: a duplicate key (2627, 2601), a
    ''' row still used by another table or a missing referenced row (547), a NULL in a required
    ''' column (515), a text too long (8152, 2628), a deadlock (1205), a timeout (-2) and a failed
    ''' connection or login. Any other error gives its own message.
    ''' </summary>
    Public Shared Function GetFarsiException(ByVal Exception_ As SqlException) As String
        Select Case Exception_.Number
            Case 2627, 2601
                Return "اطلاعات وارد شده تکراری می باشد"
            Case 547
                If Exception_.Message.IndexOf("DELETE", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    Return "این اطلاعات در بخش های دیگر استفاده شده است و امکان حذف آن وجود ندارد"
                End If
                If Exception_.Message.IndexOf("CHECK", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    Return "مقدار وارد شده در محدوده مجاز نمی باشد"
                End If
                Return "اطلاعات مرتبط با این رکورد یافت نشد"
            Case 515
                Return "مقدار فیلدهای ضروری وارد نشده است"
            Case 8152, 2628
                Return "طول اطلاعات وارد شده بیش از حد مجاز است"
            Case 1205
                Return "سرور مشغول است، لطفا دوباره تلاش کنید"
            Case -2
                Return "زمان اجرای دستور به پایان رسید"
            Case 2, 53, 4060, 18456
                Return "ارتباط با سرور پایگاه داده برقرار نشد"
            Case Else
                Return Exception_.Message
        End Select
    End Function

    Private Shared Function Show_(ByVal Text_ As String, ByVal Caption_ As String, ByVal Buttons_ As MessageBoxButtons, _
                                  ByVal Icon_ As MessageBoxIcon, ByVal DefaultButton_ As MessageBoxDefaultButton) As MsgBoxResult
        Dim Options_ As MessageBoxOptions = 0
        If System.Text.RegularExpressions.Regex.IsMatch(If(Text_, "") & If(Caption_, ""), "[\u0600-\u06FF]") Then
            Options_ = MessageBoxOptions.RightAlign Or MessageBoxOptions.RtlReading
        End If
        Select Case MessageBox.Show(Text_, Caption_, Buttons_, Icon_, DefaultButton_, Options_)
            Case DialogResult.Yes : Return MsgBoxResult.Yes
            Case DialogResult.No : Return MsgBoxResult.No
            Case DialogResult.Cancel : Return MsgBoxResult.Cancel
            Case Else : Return MsgBoxResult.Ok
        End Select
    End Function

End Class
