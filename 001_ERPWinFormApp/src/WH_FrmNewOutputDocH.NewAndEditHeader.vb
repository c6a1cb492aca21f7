' Puts the output-document header into new or edit mode. Both handlers disable the new, edit and
' detail controls, enable saving, set CancelMode_ with a new exit caption, and pass the mode to
' Set_FormMode_Header. The chosen destination then locks the person lookup or the
' organization-chart controls. New mode clears the form and stamps today's Farsi date. Edit mode
' also locks key fields once detail rows exist.
Imports ERP_Common
Partial Public Class WH_FrmNewOutputDocH
    Inherits System.Windows.Forms.Form

    Private Sub btnNewHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewHeader.Click

        CLEAR_DATA_()

        ' RowID_ of -1 stands for a header that is not saved yet, and the grid is refilled under
        ' that value.
        RowID_ = -1
        Me.Fill_Grid()


        Me.btnNewHeader.Enabled = False
        Me.btnEditHeader.Enabled = False
        Me.PanelDetail.Enabled = False

        Me.btnSaveHeader.Enabled = True

        ' CancelMode_ and the exit caption change together, the same way in both modes.
        CancelMode_ = True
        Me.btnExit.Text = "انصراف"

        Set_FormMode_Header(Enums.FrmNewEditModes.NewMode)

        '*********************************
        Me.ucFDate.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        Me.ucFDate.TabStop = False

        ' For hrpp_1 only the person lookup is locked; for Masoulan the organization chart and
        ' both person-type buttons are locked; any other value leaves them all enabled.
        Select Case Me.cboWH_Fix_OutputDocHDestination.SelectedValue
            Case Enums.WH_Fix_OutputDocHDestination.hrpp_1
                Me.ucfGN_Person.ButtonEnabled = False
            Case Enums.WH_Fix_OutputDocHDestination.Masoulan

                Me.ucfHO_OrganizationChart.ButtonEnabled = False
                Me.btnSelect_GN_Person_GN_Fix_PersonType.Enabled = False
                Me.btnRemove_GN_Person_GN_Fix_PersonType.Enabled = False

        End Select
        Me.ucfWH_Warehouse.Focus()


    End Sub

    Private Sub btnEditHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditHeader.Click

        ' Edit mode sets these lookup properties again before the header fields open for change;
        ' new mode does not.
        Set_ucf_Properties_ucfWH_Warehouse()
        Set_ucf_Properties_ucfGN_Person()
        Set_ucf_Properties_ucfWH_Fix_OutputDocHType()
        Set_ucf_Properties_ucfWH_Warehouse_ID_To()
        Set_ucf_Properties_ucfHO_OrganizationChart()

        Me.btnNewHeader.Enabled = False
        Me.btnEditHeader.Enabled = False
        Me.PanelDetail.Enabled = False

        Me.btnSaveHeader.Enabled = True

        CancelMode_ = True
        Me.btnExit.Text = "انصراف"

        Set_FormMode_Header(Enums.FrmNewEditModes.EditMode)

        '*********************************
        Me.ucFDate.TabStop = False

        Select Case Me.cboWH_Fix_OutputDocHDestination.SelectedValue
            Case Enums.WH_Fix_OutputDocHDestination.hrpp_1
                Me.ucfGN_Person.ButtonEnabled = False
            Case Enums.WH_Fix_OutputDocHDestination.Masoulan
                Me.ucfHO_OrganizationChart.ButtonEnabled = False
                Me.btnSelect_GN_Person_GN_Fix_PersonType.Enabled = False
                Me.btnRemove_GN_Person_GN_Fix_PersonType.Enabled = False

        End Select

        Me.ucfWH_Fix_OutputDocHType.Focus()

        '************************
        Dim ObjDetail As New ERP_DatabaseLayer.Warehouse.WH_OutputDocD
        ' If the header already has detail rows, its warehouse, destination and organization chart
        ' are locked; with no rows they stay editable.
        If ObjDetail.Get_Count_RowID(RowID_) > 0 Then

            Me.ucfWH_Warehouse.ButtonEnabled = False
            cboWH_Fix_OutputDocHDestination.Enabled = False
            Me.ucfHO_OrganizationChart.ButtonEnabled = False

        End If


    End Sub
End Class
