' Holds one account chosen from the account tree (its ID, full code and full name) and shows the
' code and name in two text boxes. A selection arrives in one of three ways: the select button
' opens a modal picker, the write-only ID property looks the account up in the database, or the
' remove button clears it. Each of these ends by raising SelectedAccount_Changed so the host form
' can read the new values. An ID of -1 with empty code and name means no account is selected.
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer.Accounting
Imports DevComponents
Imports ERP_Common

Public Class AC_ucAccLastLevelSelector

    Public Event SelectedAccount_Changed()

#Region " Properties "
    ''' <summary>
    ''' Starts at -1, the same value btnRemove_Click uses for no selection.
    ''' </summary>
    Private AC_AccountTree_ID_ As Int64 = -1
    ''' <summary>
    ''' Setting this changes only the stored ID. The text boxes, code and name stay as they were,
    ''' and no event is raised.
    ''' </summary>
    Public Property AC_AccountTree_ID() As Int64
        Get
            Return AC_AccountTree_ID_
        End Get
        Set(ByVal value As Int64)
            AC_AccountTree_ID_ = value

        End Set
    End Property

    Private FullRowCode_ As String = ""
    Public Property FullRowCode() As String
        Get
            Return FullRowCode_
        End Get
        Set(ByVal value As String)
            FullRowCode_ = value
        End Set
    End Property


    Private FullRowName_ As String = ""
    Public Property FullRowName() As String
        Get
            Return FullRowName_
        End Get
        Set(ByVal value As String)
            FullRowName_ = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike AC_AccountTree_ID, this setter also loads the code and name through Get_FullPathInfo,
    ''' updates the boxes and raises the change event.
    ''' </summary>
    Public WriteOnly Property ID() As Int64
        Set(ByVal value As Int64)
            AC_AccountTree_ID_ = value

            Dim ACDB As New AC_AccountTree
            Dim dt As DataTable = ACDB.Get_FullPathInfo(value)

            Try

                Dim FullRowCode As String = ""
                Dim FullRowName As String = ""
                ' Only the first row is read. If no rows come back, the code and name stay empty,
                ' so the boxes are cleared while the new ID is still kept.
                If dt.Rows.Count > 0 Then
                    FullRowCode = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FullRowCode"), "")
                    FullRowName = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FullRowName"), "")
                End If

                txtFullRowCode.Text = FullRowCode
                txtFullRowName.Text = FullRowName

                Me.FullRowCode_ = FullRowCode
                Me.FullRowName_ = FullRowName
                RaiseEvent SelectedAccount_Changed()
            Catch ex As Exception
            Finally
                If Not dt Is Nothing Then
                    dt = Nothing
                End If
                If Not ACDB Is Nothing Then
                    ACDB = Nothing
                End If
            End Try
           
        End Set
    End Property
    Private ButtonEnabled_ As Boolean = True
    ''' <summary>
    ''' Copied onto the picker dialog each time it opens, along with IsActive_.
    ''' </summary>
    Private OnlyShowLastNodes_ As Boolean = True
    Public Property OnlyShowLastNodes() As Boolean
        Get
            Return OnlyShowLastNodes_
        End Get
        Set(ByVal value As Boolean)
            OnlyShowLastNodes_ = value
        End Set
    End Property
    Private IsActive_ As ERP_Common.Enums.IsActive = Enums.IsActive._2_Both
    Public Property IsActive() As ERP_Common.Enums.IsActive
        Get
            Return IsActive_
        End Get
        Set(ByVal value As ERP_Common.Enums.IsActive)
            IsActive_ = value
        End Set
    End Property
    ''' <summary>
    ''' Enables or disables both buttons together. The text boxes are not changed.
    ''' </summary>
    Public Property ButtonEnabled() As Boolean
        Get
            Return ButtonEnabled_
        End Get
        Set(ByVal value As Boolean)
            ButtonEnabled_ = value
            btnRemove.Enabled = value
            btnSelectAccount.Enabled = value
            Me.Refresh()
        End Set
    End Property

#End Region


    Private Sub btnSelectAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAccount.Click
        ' The Using block disposes the dialog once its values have been copied into this control.
        Using F As New AC_FrmReturnAccountLastLevel
        With F
            .IsActive = IsActive_
            .OnlyShowLastNodes = OnlyShowLastNodes_
            .ShowDialog()
            ' If the dialog is closed without a pick, the previous selection is kept and no event
            ' is raised.
            If .IsSelected = True Then
                AC_AccountTree_ID_ = .AC_AccountTree_ID
                FullRowCode_ = .FullRowCode
                txtFullRowCode.Text = FullRowCode_
                FullRowName_ = .FullRowName
                txtFullRowName.Text = FullRowName_
                RaiseEvent SelectedAccount_Changed()
                Try
                    ' Moves focus to the next control after a pick. Any error from SendKeys is
                    ' ignored.
                    SendKeys.Send("{TAB}")
                Catch ex As Exception
                End Try
            End If
        End With
        End Using
    End Sub

    ''' <summary>
    ''' Puts the control back into the same state as its initial field values, then notifies
    ''' listeners.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        AC_AccountTree_ID_ = -1
        FullRowCode_ = ""
        FullRowName_ = ""
        txtFullRowCode.Text = ""
        txtFullRowName.Text = ""
        RaiseEvent SelectedAccount_Changed()
        
    End Sub
End Class
