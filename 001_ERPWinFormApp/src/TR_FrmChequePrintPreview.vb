' Lays out and prints a cheque from a stored print pattern. The caller sets RowID_ and fills
' Price, FDate, DarVajh and RowDesc before the form loads. On Load, SHOW_INFO_ copies the
' pattern's page settings into PrintForm1. It then builds a ChequePrintControls record for each
' stored control row and adds a matching Label to the form. Rows picked by RowName take their text
' from the four properties instead of the database, and the print buttons render the form itself
' through PrintForm1, either to the printer or to a preview.
Imports WelmeviaLibrary.Msg

Public Class TR_FrmChequePrintPreview

#Region " Variables "

    ''' <summary>
    ''' Key of the pattern row that supplies the page settings, and the parent key used to fetch its
    ''' control rows; SHOW_INFO_ reads it once at Load, so it must be set before the form is shown.
    ''' </summary>
    Public RowID_ As Long = -1
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
    
    ''' <summary>
    ''' One record per control row of the pattern, filled by the first loop of SHOW_INFO_ and turned
    ''' into Labels by the second.
    ''' </summary>
    Private ChequePrintControls_() As ChequePrintControls
#End Region

#Region " Properties "

    ''' <summary>
    ''' Amount text for the price rows; the PriceHorofToman row parses it with CDec, so when a
    ''' pattern has that row an empty or non-numeric value makes the whole label layout fail.
    ''' </summary>
    Private Price_ As String = ""
    Property Price() As String
        Get
            Return Price_
        End Get
        Set(ByVal value As String)
            Price_ = value
        End Set
    End Property

    ''' <summary>
    ''' Shown as is in the FDate row and passed to FarsiDate.Get_FDate_Return_Horof for the
    ''' FDateHorof row.
    ''' </summary>
    Private FDate_ As String = ""
    Property FDate() As String
        Get
            Return FDate_
        End Get
        Set(ByVal value As String)
            FDate_ = value
        End Set
    End Property

    ''' <summary>
    ''' Copied unchanged into the DarVajh row's text.
    ''' </summary>
    Private DarVajh_ As String = ""
    Property DarVajh() As String
        Get
            Return DarVajh_
        End Get
        Set(ByVal value As String)
            DarVajh_ = value
        End Set
    End Property

    ''' <summary>
    ''' Copied unchanged into the ParamDesc row's text.
    ''' </summary>
    Private RowDesc_ As String = ""
    Property RowDesc() As String
        Get
            Return RowDesc_
        End Get
        Set(ByVal value As String)
            RowDesc_ = value
        End Set
    End Property


#End Region

#Region " Events "

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape goes through btnExit.PerformClick so closing takes the same path as clicking
        ' Exit; F2 and F3 are matched but do nothing.
        Select Case (e.KeyCode)
            Case Keys.Escape
                btnExit.PerformClick()

            Case Keys.F2

            Case Keys.F3

        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' The three buttons are hidden first so they do not appear in the printed image of the form;
    ''' Finally shows them again whether printing succeeds, throws or returns.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            Me.btnExit.Visible = False
            Me.btnPrint.Visible = False
            Me.btnPrintPreview.Visible = False

            ' Sends the form straight to the printer using the page settings SHOW_INFO_ put in
            ' PrintSettings at Load.
            Me.PrintForm1.PrintAction = Drawing.Printing.PrintAction.PrintToPrinter
            Me.PrintForm1.Print()
            ' Return inside Try still runs the Finally block, so the buttons always come back.
            Return
        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally
            Me.btnExit.Visible = True
            Me.btnPrint.Visible = True
            Me.btnPrintPreview.Visible = True
        End Try

    End Sub

    ''' <summary>
    ''' Same sequence as btnPrint_Click, but PrintToPreview opens a preview instead of printing.
    ''' </summary>
    Private Sub btnPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintPreview.Click
        Try
            Me.btnExit.Visible = False
            Me.btnPrint.Visible = False
            Me.btnPrintPreview.Visible = False

            Me.PrintForm1.PrintAction = Drawing.Printing.PrintAction.PrintToPreview
            Me.PrintForm1.Print()
            Return
        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally
            Me.btnExit.Visible = True
            Me.btnPrint.Visible = True
            Me.btnPrintPreview.Visible = True
        End Try

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the cheque layout in two passes: first it reads every control row and its property
    ''' row into ChequePrintControls_, then it turns each record into a Label on the form.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Try
            ' Any failure while reading page settings is swallowed here, so the labels are still
            ' built and PrintForm1 keeps whatever settings it already had.
            Try
                Dim ChequePrintPattern As New ERP_DatabaseLayer.Treasury.TR_ChequePrintPattern
                Dim ChequePrintPatternDT As New DataTable
                ChequePrintPatternDT = ChequePrintPattern.Select_By_RowID(RowID_)
                ' With no pattern row the page settings are left unchanged.
                If ChequePrintPatternDT.Rows.Count > 0 Then
                    ' PageSettings margins are in hundredths of an inch; each read passes 0 as the
                    ' default for a missing value.
                    Me.PrintForm1.PrinterSettings.DefaultPageSettings.Margins.Bottom = _
                    Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ChequePrintPatternDT.Rows(0)("MarginBottom"), 0))

                    Me.PrintForm1.PrinterSettings.DefaultPageSettings.Margins.Left = _
                    Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ChequePrintPatternDT.Rows(0)("MarginLeft"), 0))

                    Me.PrintForm1.PrinterSettings.DefaultPageSettings.Margins.Right = _
                    Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ChequePrintPatternDT.Rows(0)("MarginRight"), 0))

                    Me.PrintForm1.PrinterSettings.DefaultPageSettings.Margins.Top = _
                    Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ChequePrintPatternDT.Rows(0)("MarginTop"), 0))

                    ' The new Custom PaperSize takes the current width and the stored height
                    ' (default 600), and the next statement replaces the width with PageWidth
                    ' (default 800); with both defaults the page is 800 x 600 hundredths, or 8 x 6
                    ' inches.
                    Me.PrintForm1.PrinterSettings.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom", _
                    Me.PrintForm1.PrinterSettings.DefaultPageSettings.PaperSize.Width, _
                    Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ChequePrintPatternDT.Rows(0)("PageHeight"), 600)))

                    Me.PrintForm1.PrinterSettings.DefaultPageSettings.PaperSize.Width = _
                    Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ChequePrintPatternDT.Rows(0)("PageWidth"), 800))

                    Me.PrintForm1.PrinterSettings.DefaultPageSettings.Color = _
                    WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(ChequePrintPatternDT.Rows(0)("IsColor"), False)

                    Me.PrintForm1.PrinterSettings.DefaultPageSettings.Landscape = _
                    WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(ChequePrintPatternDT.Rows(0)("IsLandscape"), False)


                End If

            Catch ex As Exception
            End Try

            Dim B As Integer
            Dim ChequePrintControls As New ERP_DatabaseLayer.Treasury.TR_ChequePrintControls
            Dim ChequePrintControlsDT As New DataTable
            ChequePrintControlsDT = ChequePrintControls.Select_All(RowID_, "")
            ' Sizes the array to the row count; with zero rows the upper bound is -1, both loops
            ' are skipped and no labels are added.
            ReDim ChequePrintControls_(ChequePrintControlsDT.Rows.Count - 1)

            For B = 0 To ChequePrintControlsDT.Rows.Count - 1
                ChequePrintControls_(B) = New ChequePrintControls
                ChequePrintControls_(B).RowID = _
                Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ChequePrintControlsDT.Rows(B)("RowID"), (-1)))

                ChequePrintControls_(B).RowName = _
                WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(ChequePrintControlsDT.Rows(B)("RowName"), "")

                ChequePrintControls_(B).Caption = _
                WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(ChequePrintControlsDT.Rows(B)("Caption"), "")

                ' Property rows are fetched by the control's own RowID, and only the first row
                ' returned is used.
                Dim ChequePrintControlsProperty As New ERP_DatabaseLayer.Treasury.TR_ChequePrintControlsProperty
                Dim ChequePrintControlsPropertyDT As DataTable
                ChequePrintControlsPropertyDT = _
                ChequePrintControlsProperty.Select_All(ChequePrintControls_(B).RowID, "")

                ' A control with no property row keeps the values of a new ChequePrintControls and
                ' gets no text substitution.
                If ChequePrintControlsPropertyDT.Rows.Count > 0 Then
                    Dim Control_Top_ As Integer = _
                   Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ChequePrintControlsPropertyDT.Rows(0)("Control_Top"), 0))

                    Dim Control_Left_ As Integer = _
                    Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ChequePrintControlsPropertyDT.Rows(0)("Control_Left"), 0))

                    ' Point takes the stored left as X and the stored top as Y.
                    ChequePrintControls_(B).Control_Location = New Point(Control_Left_, Control_Top_)

                    ' The variable names are crossed: Control_Height_ holds Control_Width (default
                    ' 100) and Control_Width_ holds Control_Height (default 20), and Size receives
                    ' them in that order, so the label is Control_Width wide and Control_Height
                    ' tall, 100 x 20 by default.
                    Dim Control_Height_ As Integer = _
                    Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ChequePrintControlsPropertyDT.Rows(0)("Control_Width"), 100))

                    Dim Control_Width_ As Integer = _
                    Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ChequePrintControlsPropertyDT.Rows(0)("Control_Height"), 20))
                    ChequePrintControls_(B).Control_Size = New System.Drawing.Size(Control_Height_, Control_Width_)

                    Dim Control_FontName_ As String = _
                    WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(ChequePrintControlsPropertyDT.Rows(0)("Control_FontName"), "Tahoma")

                    Dim Control_FontSize_ As Decimal = _
                    WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ChequePrintControlsPropertyDT.Rows(0)("Control_FontSize"), 8.25D)

                    ' The integer is cast to FontStyle flags, so 0 is Regular, 1 Bold and 3 Bold
                    ' plus Italic.
                    Dim Control_FontStyle_ As Integer = _
                    Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ChequePrintControlsPropertyDT.Rows(0)("Control_FontStyle"), 0))

                    Dim Control_FontGdiCharSet_ As Integer = _
                    Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ChequePrintControlsPropertyDT.Rows(0)("Control_FontGdiCharSet"), 178))
                    ' Size is in points; the charset value goes through Convert.ToByte, so
                    ' anything outside 0 to 255 throws and reaches the outer Catch.
                    ChequePrintControls_(B).Control_Font = _
                    New System.Drawing.Font(Control_FontName_, System.Convert.ToSingle(Control_FontSize_), CType(Control_FontStyle_, System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, System.Convert.ToByte(Control_FontGdiCharSet_))



                    ' Colours are stored as "R,G,B", for example "0,0,255" for blue. An empty back
                    ' colour is transparent. Any other value with
                    ' fewer than three parts, or a non-numeric part, throws. That jumps to the
                    ' outer Catch, and no labels are added for any control.
                    Dim Control_ForeColor_ As String = _
                    WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(ChequePrintControlsPropertyDT.Rows(0)("Control_ForeColor"), "0,0,0")
                    ' For example "255,0,0" gives red; FromArgb with three values sets full
                    ' opacity and throws for any part outside 0 to 255.
                    Dim SCF() As String = Control_ForeColor_.Split(","c)
                    ChequePrintControls_(B).Control_ForeColor = _
                    System.Drawing.Color.FromArgb(CInt(SCF(0)), CInt(SCF(1)), CInt(SCF(2)))

                    Dim Control_BackColor_ As String = _
                   WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(ChequePrintControlsPropertyDT.Rows(0)("Control_BackColor"), "")
                    Dim SCB() As String = Control_BackColor_.Split(","c)
                    ' SCB is only indexed in the Else branch, so an empty value never reaches
                    ' CInt.
                    If Control_BackColor_.Trim() = "" Then
                        ChequePrintControls_(B).Control_BackColor = System.Drawing.Color.Transparent
                    Else
                        ChequePrintControls_(B).Control_BackColor = _
                        System.Drawing.Color.FromArgb(CInt(SCB(0)), CInt(SCB(1)), CInt(SCB(2)))
                    End If

                    ChequePrintControls_(B).Control_Visible = _
                    WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(ChequePrintControlsPropertyDT.Rows(0)("Control_Visible"), True)

                    ChequePrintControls_(B).Control_Enabled = _
                    WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(ChequePrintControlsPropertyDT.Rows(0)("Control_Enabled"), True)

                    ' The default 1 is RightToLeft.Yes.
                    ChequePrintControls_(B).Control_RightToLeft = _
                    CType(Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue _
                    (ChequePrintControlsPropertyDT.Rows(0)("Control_RightToLeft"), 1)), System.Windows.Forms.RightToLeft)

                    ChequePrintControls_(B).Control_Text = _
                    WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(ChequePrintControlsPropertyDT.Rows(0)("Control_Text"), "")

                    ChequePrintControls_(B).Control_TextPrifix = _
                    WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(ChequePrintControlsPropertyDT.Rows(0)("Control_TextPrifix"), "")


                    ChequePrintControls_(B).Control_TextSuffix = _
                    WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(ChequePrintControlsPropertyDT.Rows(0)("Control_TextSuffix"), "")

                    ' The default 32 is ContentAlignment.MiddleCenter.
                    ChequePrintControls_(B).Control_TextAlign = _
                    CType(Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue _
                    (ChequePrintControlsPropertyDT.Rows(0)("Control_TextAlign"), 32)), System.Drawing.ContentAlignment)


                    ' RowName is matched without regard to case. Matched rows overwrite the stored
                    ' text, while HavaleKard, FixDesc and any unmatched name keep the stored
                    ' Control_Text. Prefix and suffix still wrap the substituted text.
                    Select Case ChequePrintControls_(B).RowName.ToUpper

                        Case "FDate".ToUpper
                            ChequePrintControls_(B).Control_Text = FDate_
                        Case "FDateHorof".ToUpper
                            ChequePrintControls_(B).Control_Text = WelmeviaLibrary.FarsiDate.Get_FDate_Return_Horof(FDate_)
                        Case "Price".ToUpper
                            ChequePrintControls_(B).Control_Text = Price_
                        Case "PricePerferazh".ToUpper
                            ChequePrintControls_(B).Control_Text = Price_
                        Case "PriceHorofRial".ToUpper
                            ChequePrintControls_(B).Control_Text = WelmeviaLibrary.Fa_Money.Fa_Money(Price_) + " ریال "
                        Case "PriceHorofToman".ToUpper

                            ' Divides by 10 before spelling out, so Price_ "150000" becomes 15000
                            ' followed by the toman word; an empty or non-numeric Price_ throws
                            ' here, and the outer Catch then skips every label.
                            Dim PHT As Decimal = CDec(Price_) / 10
                            ChequePrintControls_(B).Control_Text = WelmeviaLibrary.Fa_Money.Fa_Money(PHT.ToString) + " تومان "

                        Case "DarVajh".ToUpper
                            ChequePrintControls_(B).Control_Text = DarVajh_
                        Case "HavaleKard".ToUpper

                        Case "FixDesc".ToUpper

                        Case "ParamDesc".ToUpper
                            ChequePrintControls_(B).Control_Text = RowDesc_

                    End Select

                End If
            Next

            ChequePrintControlsDT = Nothing
            ChequePrintControls = Nothing

            ' LBound is 0 and UBound is Count - 1, so each record built above becomes exactly one
            ' Label.
            For A As Integer = LBound(ChequePrintControls_) To UBound(ChequePrintControls_)
                Dim Lbl As New System.Windows.Forms.Label()
                Lbl.Name = ChequePrintControls_(A).RowName
                Lbl.Location = ChequePrintControls_(A).Control_Location
                Lbl.Size = ChequePrintControls_(A).Control_Size
                Lbl.Font = ChequePrintControls_(A).Control_Font
                Lbl.ForeColor = ChequePrintControls_(A).Control_ForeColor
                Lbl.BackColor = ChequePrintControls_(A).Control_BackColor
                Lbl.Visible = ChequePrintControls_(A).Control_Visible
                Lbl.Enabled = ChequePrintControls_(A).Control_Enabled
                Lbl.RightToLeft = ChequePrintControls_(A).Control_RightToLeft
                ' Prefix, text and suffix are joined directly, so "#", "1500" and "#" give
                ' "#1500#".
                Lbl.Text = ChequePrintControls_(A).Control_TextPrifix & _
                ChequePrintControls_(A).Control_Text & ChequePrintControls_(A).Control_TextSuffix
                Lbl.TextAlign = ChequePrintControls_(A).Control_TextAlign
                ' AutoSize is off so the stored Size holds even when the text is shorter or
                ' longer.
                Lbl.AutoSize = False

                Lbl.BorderStyle = System.Windows.Forms.BorderStyle.None

                ' Labels are added alongside the designer's controls and nothing is removed first,
                ' so each call of SHOW_INFO_ adds another full set.
                Me.Controls.Add(Lbl)

            Next

        Catch ex As Exception
            ' An error in the first loop means no label has been added yet; an error in the second
            ' loop keeps the labels added before it.
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        End Try

    End Sub

    ''' <summary>
    ''' Runs once from Load, so SHOW_INFO_ sees only the property values and RowID_ set before the
    ''' form was shown.
    ''' </summary>
    Private Sub FormLoadEvents()
        Fill_Combo()
        SHOW_INFO_()
        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub CLEAR_DATA_()
    End Sub

    Private Sub Fill_Combo()

    End Sub

    Private Sub LoadSettings()
        Try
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
