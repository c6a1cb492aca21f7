' Draws a navigable icon menu on a picture box from a tree of menu rows loaded through the data
' layer, so the user can drill into submenus, climb back up and launch leaf functions by mouse or
' keyboard. InitIcons_ rebuilds three icon sets for the level held in GN_Menue_ID_: a grid of
' child nodes, one corner icon for the level itself, and a breadcrumb path walked up to
' GN_Menue_ID_ROOT. Paint lays the grid and path out and writes each icon's LocationIcon, and the
' mouse and arrow-key handlers hit-test against those stored positions, so they rely on a paint
' having run after each rebuild. IsPaint_ is cleared while InitIcons_ replaces the arrays, and the
' paint and mouse handlers return early until it is set again. Clicks either change GN_Menue_ID_
' and call InitIcons_ again, or pass a leaf's RowID to Do_Functions, which hides the form after
' dispatch.
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer
Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
''' <summary>
''' Escape and a dispatched leaf function hide the form instead of closing it, so the current level,
''' icon arrays and bitmaps persist until the form is shown again, when VisibleChanged reapplies the
''' font settings and repaints the same level.
''' </summary>
Public Class GN_FrmMenu

    '---------------------------------------------------------------------------------------
    'SELECT Row_ID && SELECT ROOT ID
    '---------------------------------------------------------------------------------------
    '
    Private GN_Menue_ID_ As Integer = 1 '---------------Return 1 Value if User Not Set
    ''' <summary>
    ''' GN_Menue_ID_ is the level whose children fill the grid. Load replaces its default of 1 with
    ''' GN_Menue_ID_ROOT, so a caller can set this public root before the form loads. The path walk
    ''' in InitIcons_ and the check in GoUp both stop at the root id.
    ''' </summary>
    Public GN_Menue_ID_ROOT As Integer = 1
    '---------------------------------------------------------------------------------------

    Private FuncIcon_Nodes() As General.FuncIcon
    ''' <summary>
    ''' Parallel to FuncIcon_Nodes: index i holds the image drawn for node i, either decoded from
    ''' the stream the data layer returns or the shared error bitmap.
    ''' </summary>
    Private Bitmap_Nodes() As Bitmap

    ''' <summary>
    ''' Corner icon describing the current level itself. It is reused across rebuilds, so if the row
    ''' for GN_Menue_ID_ is not found it keeps the previous level's values.
    ''' </summary>
    Private FuncIcon_Parent As New General.FuncIcon
    Private Bitmap_Parent As Bitmap

    ''' <summary>
    ''' Breadcrumb arrays filled by InitIcons_: index 0 is the current level and each next index is
    ''' its father, ending with the root row. Painting from the upper bound down therefore puts the
    ''' root at the left. A slot can be Nothing when a row lookup fails.
    ''' </summary>
    Private FuncIcon_Path() As General.FuncIcon
    Private Bitmap_Path() As Bitmap
    '---------------------------------------------------------------------------------------
    'Nodes Icons
    '---------------------------------------------------------------------------------------
    Private BrushIcon_Default_Nodes As Brush = Brushes.Blue
    ''' <summary>
    ''' Node brushes by state: the default fill, the hover fill set by MouseMove, and the pressed
    ''' fill set by MouseDown, which Paint also uses for the focused node. The last brush writes the
    ''' captions.
    ''' </summary>
    Private BrushIcon_MouseMove_Nodes As Brush = Brushes.Aqua
    Private BrushIcon_MouseDown_Nodes As Brush = Brushes.Yellow
    Private BrushIcon_Font_Nodes As Brush = Brushes.White
    'Parent Icons
    '---------------------------------------------------------------------------------------
    Private BrushIcon_Default_Parent As Brush = Brushes.DarkBlue
    ''' <summary>
    ''' The same state brushes, applied to the corner icon of the current level.
    ''' </summary>
    Private BrushIcon_MouseMove_Parent As Brush = Brushes.Aqua
    Private BrushIcon_MouseDown_Parent As Brush = Brushes.Yellow
    Private BrushIcon_Font_Parent As Brush = Brushes.White
    'Path Icons
    '---------------------------------------------------------------------------------------
    Private BrushIcon_Default_Path As Brush = Brushes.WhiteSmoke
    ''' <summary>
    ''' The same state brushes, applied to the breadcrumb icons.
    ''' </summary>
    Private BrushIcon_MouseMove_Path As Brush = Brushes.Aqua
    Private BrushIcon_MouseDown_Path As Brush = Brushes.Yellow
    Private BrushIcon_Font_Path As Brush = Brushes.White
    '---------------------------------------------------------------------------------------






    Private Pens_Focus_Nodes As Pen = Pens.Tomato




    '---------------------------------------------------
    'Nodes
    '---------------------------------------------------
    Private Const HSpaceSize_Nodes As Integer = 60
    ''' <summary>
    ''' In Paint the vertical step between grid icons is HSpaceSize_Nodes + IconHeight_Nodes and the
    ''' horizontal step is HSpaceSize_Nodes + IconWidth_Nodes, both 160 pixels. 100 x 100 is also
    ''' the size InitIcons_ gives each node icon.
    ''' </summary>
    Private Const VSpaceSize_Nodes As Integer = 60
    Private Const IconWidth_Nodes As Integer = 100
    Private Const IconHeight_Nodes As Integer = 100
    '--------------------------------------------------
    'Path
    '---------------------------------------------------
    Private Const HSpaceSize_Path As Integer = 75
    '---------------------------------------------------
    Private Const X_Bitmap_Nodes_Param As Integer = 10
    ''' <summary>
    ''' Inset and padding for node images. A decoded image is drawn 10 pixels in and 10 pixels
    ''' larger than its icon, and the mouse handlers test a second box shifted by 10 to match.
    ''' InitIcons_ also multiplies these by 6 to size the corner and path icons at 60 x 60.
    ''' </summary>
    Private Const Y_Bitmap_Nodes_Param As Integer = 10
    '-->
    Private Const X_Bitmap_Path_Param As Integer = 5
    ''' <summary>
    ''' The same inset for path images, so a 60 x 60 path icon gets a 65 x 65 image placed 5,5
    ''' inside it.
    ''' </summary>
    Private Const Y_Bitmap_Path_Param As Integer = 5
    '-->
    Private Const X_Bitmap_Parent_Param As Integer = 0
    Private Const Y_Bitmap_Parent_Param As Integer = 0
    '-----------------------------------------------------
    Private IsPaint_ As Boolean = False
    ''' <summary>
    ''' Arrow and back bitmaps come from resources; Load makes their white transparent before the
    ''' first paint.
    ''' </summary>
    Private BitMapArrow As Bitmap = My.Resources.Desktop_PathArrow
    ''' <summary>
    ''' Shared fallback image assigned to every icon whose stored image fails to decode.
    ''' DisposeBitmaps skips it, so later rebuilds can still use it.
    ''' </summary>
    Private BitmapErrorLoadingImageFromDB As Bitmap = My.Resources.error31
    Private BitmapGoBack As Bitmap = My.Resources.GoBack

    ''' <summary>
    ''' Initialized from the form font before the settings are read; Load and VisibleChanged
    ''' reassign all three after LoadSettings.
    ''' </summary>
    Private Font_Nodes_Caption As Font = Me.Font '-->From User Settings
    Private Font_Parent_Caption As Font = Me.Font '-->From User Settings
    Private Font_Path_Caption As Font = Me.Font '-->From User Settings

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Draws the node grid, the current-level corner icon and the breadcrumb path, in that order.
    ''' It records each icon's LocationIcon so the mouse and focus handlers can hit-test and compare
    ''' positions later.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, _
                                  ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        ' FuncIcon_Nodes is Nothing before the first InitIcons_ and is being replaced during one,
        ' so nothing is drawn then.
        If Not IsPaint_ Then
            Exit Sub
        End If
        '------------------------------------------------------------------------------------
        'Draw Path Icons
        '------------------------------------------------------------------------------------
        Dim X_start_Path As Integer = PictureBox1.Left + PictureBox1.Width - 160
        ' The grid starts near the top-right of the box and fills downward, then moves left column
        ' by column.
        Dim Y_start_Path As Integer = PictureBox1.Top + 140
        '*******************************************************
        Dim X_Index_Path As Integer = X_start_Path
        Dim Y_Index_Path As Integer = Y_start_Path
        '*******************************************************

        Dim ColumnsCount As Integer = CInt((PictureBox1.Width / 220))
        ' Number of icons per column. For example, a 660-pixel-high box gives CInt(3.0) = 3, so
        ' icons 0, 1 and 2 stack at Y_start, +160 and +320, and icon 3 starts a new column 160
        ' pixels to the left. CInt rounds halves to even, so a height of 550 gives 2.
        Dim RowsCount As Integer = CInt((PictureBox1.Height / 220))
        Dim ColumnCnt As Integer = 0
        Dim RowCnt As Integer = 0

        ' Captions may overhang the icon by this many pixels on each side, so a 100-wide icon gets
        ' a 140-wide text box.
        Dim y_Text_Do As Integer = 20
        'AFTER DRAW FOCUSED CONTAINER
        '------------------------------------------------------------------------------------
        Dim Lower_Bound As Integer = LBound(FuncIcon_Nodes)
        Dim Upper_Bound As Integer = UBound(FuncIcon_Nodes)
        ' An empty level gives an array whose upper bound is -1, so this loop draws nothing.
        For i As Integer = Lower_Bound To Upper_Bound
            With FuncIcon_Nodes(i)
                '------------------------------------------------------------------------------------
                'Draw Focused Container
                '------------------------------------------------------------------------------------
                FuncIcon_Nodes(i).LocationIcon = _
                    New Point(X_Index_Path, Y_Index_Path)
                '------------------------------------------------------------------------------------
                If FuncIcon_Nodes(i).IsFocused Then
                    ' The focused node is always filled with the pressed brush at a fixed 100 x
                    ' 100, whatever brush hover last left on it.
                    e.Graphics.FillRectangle(BrushIcon_MouseDown_Nodes, _
                                             New Rectangle(New Point(FuncIcon_Nodes(i).LocationIcon.X, FuncIcon_Nodes(i).LocationIcon.Y) _
                                             , New Size(100, 100)))
                Else
                    e.Graphics.FillRectangle(FuncIcon_Nodes(i).BrushIcon, _
                                            FuncIcon_Nodes(i).GetRectangle)
                End If

                '------------------------------------------------------------------------------------
                'AFTER DRAW FOCUSED CONTAINER
                '------------------------------------------------------------------------------------
                If FuncIcon_Nodes(i).IsFocused Then
                    ' The focus frame is drawn 5 pixels outside the 100 x 100 fill, giving a 110 x
                    ' 110 outline.
                    e.Graphics.DrawRectangle(Pens_Focus_Nodes, New Rectangle(New Point(FuncIcon_Nodes(i).LocationIcon.X - 5, _
                                                                            FuncIcon_Nodes(i).LocationIcon.Y - 5), New Size(110, 110)))
                End If
                '------------------------------------------------------------------------------------
                'Draw Image
                '------------------------------------------------------------------------------------
                If FuncIcon_Nodes(i).HasImage Then
                    ' A decoded image is drawn at 10,10 inside the icon and 10 pixels larger, so a
                    ' 100 x 100 icon shows a 110 x 110 image.
                    e.Graphics.DrawImage(Bitmap_Nodes(i), _
                                         New Rectangle(New Point(FuncIcon_Nodes(i).LocationIcon.X + X_Bitmap_Nodes_Param, _
                                            FuncIcon_Nodes(i).LocationIcon.Y + Y_Bitmap_Nodes_Param), _
                                            New Size(FuncIcon_Nodes(i).SizeIcon.Width + X_Bitmap_Nodes_Param, FuncIcon_Nodes(i).SizeIcon.Height + Y_Bitmap_Nodes_Param)))
                Else
                    ' The error bitmap is drawn at the icon's corner at half size plus 10, which
                    ' is 60 x 60 for a 100 x 100 icon.
                    e.Graphics.DrawImage(Bitmap_Nodes(i), _
                                         New Rectangle(New Point(FuncIcon_Nodes(i).LocationIcon.X, _
                                            FuncIcon_Nodes(i).LocationIcon.Y), _
                                            New Size(CInt(FuncIcon_Nodes(i).SizeIcon.Width / 2 + X_Bitmap_Nodes_Param), CInt(FuncIcon_Nodes(i).SizeIcon.Height / 2 + Y_Bitmap_Nodes_Param))))
                End If
                '------------------------------------------------------------------------------------
                'Draw Text
                '------------------------------------------------------------------------------------

                Dim textRectangle_Do As New RectangleF(New Point(FuncIcon_Nodes(i).LocationIcon.X - y_Text_Do, _
                                                                FuncIcon_Nodes(i).LocationIcon.Y + 100 + 15), _
                                                      New Size(100 + y_Text_Do * 2, 80))

                ' The caption box starts 115 pixels below the icon top, which is 15 below its
                ' 100-pixel height. It is 80 pixels tall and centres the text horizontally.
                Dim stringFormat_Do As New StringFormat
                With stringFormat_Do
                    .Alignment = StringAlignment.Center
                    .LineAlignment = StringAlignment.Near
                End With

                e.Graphics.DrawString(FuncIcon_Nodes(i).FunctionCaption, _
                                      Font_Nodes_Caption, _
                                      BrushIcon_Font_Nodes, _
                                      textRectangle_Do, _
                                      stringFormat_Do)
                '------------------------------------------------------------------------------------
                '------------------------------------------------------------------------------------
                'CountRows And Columns
                '------------------------------------------------------------------------------------
                ColumnCnt = ColumnCnt + 1
                ' ColumnCnt counts the icons placed in the current column. Once it reaches
                ' RowsCount, the next icon goes one step left and back to the top. If the box is
                ' under 110 pixels high, RowsCount is 0, the count never matches, and every icon
                ' stays in one column.
                Y_Index_Path = Y_Index_Path + HSpaceSize_Nodes + IconHeight_Nodes
                If ColumnCnt = RowsCount Then
                    ColumnCnt = 0
                    X_Index_Path = X_Index_Path - HSpaceSize_Nodes - IconWidth_Nodes
                    Y_Index_Path = Y_start_Path
                End If
                '------------------------------------------------------------------------------------
                'Write Tooltip
                '------------------------------------------------------------------------------------
                If FuncIcon_Nodes(i).IsMouseOver Then
                    ' The hovered node's caption is also written near the bottom-left of the box,
                    ' in the caption font from the settings.
                    Dim stringFormat_ToolTip As New StringFormat
                    With stringFormat_Do
                        .Alignment = StringAlignment.Near
                        .LineAlignment = StringAlignment.Near
                    End With
                    e.Graphics.DrawString(FuncIcon_Nodes(i).FunctionCaption, _
                                          My.MySettings.Default.MnuCaptionFont, _
                                          Brushes.White, _
                                          New Point(10, PictureBox1.Height - 100), _
                                          stringFormat_ToolTip)
                    stringFormat_ToolTip.Dispose()
                End If
                '------------------------------------------------------------------------------------
                '------------------------------------------------------------------------------------
                'Write Current DateTime
                '------------------------------------------------------------------------------------

                Dim stringDateTime As New StringFormat
                With stringDateTime
                    .Alignment = StringAlignment.Near
                    .LineAlignment = StringAlignment.Near
                End With
                ' The date text from FarsiDate is followed by the current hour and minute as
                ' two-digit HH:mm on a second line, drawn at 10,150. It is drawn inside the node
                ' loop, so an empty level shows no date.
                Dim strDateTime As String = _
                    FarsiDate.strFarsiDate & vbCrLf & _
                    Date.Now.Hour.ToString("00") & ":" & _
                    Date.Now.Minute.ToString("00")


                e.Graphics.DrawString(strDateTime, _
                                      My.MySettings.Default.DateTimeFont, _
                                      Brushes.White, _
                                      New Point(10, 150), _
                                      stringDateTime)
                stringDateTime.Dispose()
                stringFormat_Do.Dispose()

                '------------------------------------------------------------------------------------
            End With
        Next i

        '------------------------------------------------------------------------------------

        '------------------------------------------------------------------------------------
        'Draw Parent Bitmap
        '------------------------------------------------------------------------------------
        FuncIcon_Parent.LocationIcon = _
            New Point(PictureBox1.Width - (FuncIcon_Parent.SizeIcon.Width + 20), 10)
        ' The corner icon is repositioned on every paint so it follows the box's right edge. With
        ' its 60-pixel width it sits at Width - 80, 10.
        e.Graphics.FillRectangle(FuncIcon_Parent.BrushIcon, _
                                         FuncIcon_Parent.GetRectangle)
        e.Graphics.DrawImage(Bitmap_Parent, _
                             New Rectangle(New Point(FuncIcon_Parent.LocationIcon.X + X_Bitmap_Parent_Param, _
                                                FuncIcon_Parent.LocationIcon.Y + Y_Bitmap_Parent_Param), _
                                                FuncIcon_Parent.SizeIcon))
        ' The back arrow is drawn only when the current level is not the root, since GoUp does
        ' nothing at the root.
        If Not FuncIcon_Parent.RowID = GN_Menue_ID_ROOT Then
            '------------------------------------------------------------------------------------
            'Draw Back (Left Arrow) Bitmap
            '------------------------------------------------------------------------------------
            Dim BitmapBackWidth As Integer = _
                    CInt(FuncIcon_Parent.SizeIcon.Width / 2)
            ' The back arrow is half the corner icon, 30 x 30 for a 60 x 60 icon. It starts 15
            ' pixels left of the icon's left edge, at its top.
            Dim BitmapBackHeight As Integer = _
                                CInt(FuncIcon_Parent.SizeIcon.Height / 2)

            e.Graphics.DrawImage(BitmapGoBack, _
                                 New Rectangle(New Point(FuncIcon_Parent.LocationIcon.X - 15, _
                                                    FuncIcon_Parent.LocationIcon.Y), _
                                                    New Size(BitmapBackWidth, BitmapBackHeight)))
            '------------------------------------------------------------------------------------
        End If

        ' The caption box spans from two icon widths left of the corner icon to that icon's right
        ' edge, 180 pixels for a 60-pixel icon. It starts 15 pixels below the icon.
        Dim textRectangle_Up As New RectangleF(New Point(FuncIcon_Parent.LocationIcon.X - (FuncIcon_Parent.SizeIcon.Width * 2), _
                                                            FuncIcon_Parent.LocationIcon.Y + FuncIcon_Parent.SizeIcon.Height + 15), _
                                                New Size(FuncIcon_Parent.SizeIcon.Width + (FuncIcon_Parent.SizeIcon.Width * 2), 30))

        ' The parent caption is right- and bottom-aligned inside the 30-pixel-high box, so it ends
        ' flush under the corner icon's right edge.
        Dim stringFormat_Up As New StringFormat
        With stringFormat_Up
            .Alignment = StringAlignment.Far
            .LineAlignment = StringAlignment.Far
        End With


        e.Graphics.DrawString(FuncIcon_Parent.FunctionCaption, _
                              Font_Parent_Caption, _
                              BrushIcon_Font_Parent, _
                              textRectangle_Up, _
                              stringFormat_Up)
        stringFormat_Up.Dispose()

        '------------------------------------------------------------------------------------
        '*******************************************************
        Dim X_Index_Path2 As Integer = 10
        Dim Y_Index_Path2 As Integer = 10
        Dim y_Text_Path As Integer = 20
        Dim HSpaceSize_Arrow As Integer = 30
        '*******************************************************

        For idx As Integer = UBound(FuncIcon_Path) To LBound(FuncIcon_Path) Step -1
            ' Path icons are drawn from the root (highest index) to the current level (index 0),
            ' left to right. Each step advances X by the icon width plus HSpaceSize_Path, so with
            ' 60-pixel icons the root sits at X 10, the next at 145 and the next at 280.
            If Not IsNothing(FuncIcon_Path(idx)) Then
                FuncIcon_Path(idx).LocationIcon = _
                    New Point(X_Index_Path2, Y_Index_Path2)
                '------------------------------------------------------------------------------------
                e.Graphics.FillRectangle(FuncIcon_Path(idx).BrushIcon, _
                                         FuncIcon_Path(idx).GetRectangle)
                ' Uses the same inset-and-enlarge rule as the node images, with the path offsets.
                e.Graphics.DrawImage(Bitmap_Path(idx), _
                                     New Rectangle(New Point(FuncIcon_Path(idx).LocationIcon.X + X_Bitmap_Path_Param, _
                                                        FuncIcon_Path(idx).LocationIcon.Y + Y_Bitmap_Path_Param), _
                                                            New Size(FuncIcon_Path(idx).SizeIcon.Width + X_Bitmap_Path_Param, _
                                                                     FuncIcon_Path(idx).SizeIcon.Height + Y_Bitmap_Path_Param)))

                '------------------------------------------------------------------------------------
                'drawing Text
                '------------------------------------------------------------------------------------

                Dim textRectangle As New RectangleF(New Point(FuncIcon_Path(idx).LocationIcon.X - y_Text_Path, _
                                                                FuncIcon_Path(idx).LocationIcon.Y + _
                                                                FuncIcon_Path(idx).SizeIcon.Height + 15), _
                                                      New Size(FuncIcon_Path(idx).SizeIcon.Width + y_Text_Path * 2, 40))

                ' Path captions sit 15 pixels below the icon in a box 40 pixels tall, overhanging
                ' 20 pixels on each side, centred.
                Dim stringFormat_path As New StringFormat
                With stringFormat_path
                    .Alignment = StringAlignment.Center
                    .LineAlignment = StringAlignment.Near
                End With

                e.Graphics.DrawString(FuncIcon_Path(idx).FunctionCaption, _
                                      Font_Path_Caption, _
                                      BrushIcon_Font_Path, _
                                      textRectangle, _
                                      stringFormat_path)
                stringFormat_path.Dispose()

                '------------------------------------------------------------------------------------
                If idx > LBound(FuncIcon_Path) Then
                    ' An arrow follows every icon except index 0, the current level, so arrows
                    ' appear only between breadcrumb icons. Each arrow sits 30 pixels past the
                    ' icon's right edge and 15 pixels down.
                    e.Graphics.DrawImage(BitMapArrow, New Point(X_Index_Path2 + _
                                                                FuncIcon_Path(idx).SizeIcon.Width + HSpaceSize_Arrow, _
                                                                Y_Index_Path2 + 15))


                End If

                '------------------------------------------------------------------------------------
                X_Index_Path2 = X_Index_Path2 + _
                                FuncIcon_Path(idx).SizeIcon.Width + _
                                HSpaceSize_Path
                '######################################################################################

                '######################################################################################
            End If
        Next idx

    End Sub
    ''' <summary>
    ''' A left-button release opens what lies under the pointer, tested in this order: a node (drill
    ''' down or run it), then the corner icon (go up), then a path icon (jump to that level). The
    ''' first match ends the handling.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        If Not IsPaint_ Then
            Exit Sub
        End If
        If Not (e.Button = Windows.Forms.MouseButtons.Left) Then
            Exit Sub
        End If
        Dim Lower_Bound As Integer = LBound(FuncIcon_Nodes)
        Dim Upper_Bound As Integer = UBound(FuncIcon_Nodes)
        ' A node counts as hit inside its icon box or, if its image decoded, inside the image box
        ' shifted by the node inset.
        For x As Integer = Lower_Bound To Upper_Bound
            '-------------------------------------------------------DrawRectangle For Text
            Dim IsX_ As Boolean = (e.X >= FuncIcon_Nodes(x).LocationIcon.X)
            Dim IsX_Cnt As Boolean = (e.X <= FuncIcon_Nodes(x).LocationIcon.X + FuncIcon_Nodes(x).SizeIcon.Width)
            Dim IsY_ As Boolean = (e.Y >= FuncIcon_Nodes(x).LocationIcon.Y)
            Dim IsY_Cnt As Boolean = (e.Y <= FuncIcon_Nodes(x).LocationIcon.Y + FuncIcon_Nodes(x).SizeIcon.Height)
            '-------------------------------------------------------DrawRectangle For Image Of Icon
            Dim IsX_Image_ As Boolean = (e.X >= FuncIcon_Nodes(x).LocationIcon.X + Y_Bitmap_Nodes_Param)
            Dim IsX_Cnt_Image As Boolean = (e.X <= FuncIcon_Nodes(x).LocationIcon.X + FuncIcon_Nodes(x).SizeIcon.Width + Y_Bitmap_Nodes_Param)
            Dim IsY_Image_ As Boolean = (e.Y >= FuncIcon_Nodes(x).LocationIcon.Y + Y_Bitmap_Nodes_Param)
            Dim IsY_Cnt_Image As Boolean = (e.Y <= FuncIcon_Nodes(x).LocationIcon.Y + FuncIcon_Nodes(x).SizeIcon.Height + Y_Bitmap_Nodes_Param)

            If ((IsX_ And IsX_Cnt) And (IsY_ And IsY_Cnt)) Or _
                (IsX_Image_ And IsX_Cnt_Image And IsY_Image_ And IsY_Cnt_Image And FuncIcon_Nodes(x).HasImage) Then
                '----------- Click Icon ---------------
                If Not FuncIcon_Nodes(x).IsLeaf Then
                    '-- Can Not DrillDown --> And Write Down Again Icons Into PictureBox --
                    GN_Menue_ID_ = FuncIcon_Nodes(x).RowID
                    ' For a non-leaf node, it becomes the current level and the arrays are
                    ' rebuilt. Returning at once avoids reading arrays that InitIcons_ has just
                    ' replaced.
                    InitIcons_()
                    Exit Sub
                Else
                    ' For a leaf node, Do_Functions checks access and dispatches the function by
                    ' its RowID.
                    Me.Do_Functions(FuncIcon_Nodes(x).RowID)
                    Exit Sub
                End If
            Else
                ' A miss only schedules a repaint; the loop goes on to test the remaining nodes.
                PictureBox1.Invalidate()
            End If
        Next x
        '**********************************************************************
        'Parents Icon
        '**********************************************************************
        Dim IsX_Parent_ As Boolean = (e.X >= FuncIcon_Parent.LocationIcon.X)
        ' The corner icon uses the same two-box hit test, and a hit calls GoUp("M").
        Dim IsX_Cnt_Parent As Boolean = (e.X <= FuncIcon_Parent.LocationIcon.X + FuncIcon_Parent.SizeIcon.Width)
        Dim IsY_Parent_ As Boolean = (e.Y >= FuncIcon_Parent.LocationIcon.Y)
        Dim IsY_Cnt_Parent As Boolean = (e.Y <= FuncIcon_Parent.LocationIcon.Y + FuncIcon_Parent.SizeIcon.Height)
        '-------------------------------------------------------DrawRectangle For Image Of Icon
        Dim IsX_Image_Parent_ As Boolean = (e.X >= FuncIcon_Parent.LocationIcon.X + Y_Bitmap_Parent_Param)
        Dim IsX_Cnt_Image_Parent As Boolean = (e.X <= FuncIcon_Parent.LocationIcon.X + FuncIcon_Parent.SizeIcon.Width + Y_Bitmap_Parent_Param)
        Dim IsY_Image_Parent_ As Boolean = (e.Y >= FuncIcon_Parent.LocationIcon.Y + Y_Bitmap_Parent_Param)
        Dim IsY_Cnt_Image_Parent As Boolean = (e.Y <= FuncIcon_Parent.LocationIcon.Y + FuncIcon_Parent.SizeIcon.Height + Y_Bitmap_Parent_Param)
        '**********************************************************************************
        If ((IsX_Parent_ And IsX_Cnt_Parent) And (IsY_Parent_ And IsY_Cnt_Parent) Or _
            (IsX_Image_Parent_ And IsX_Cnt_Image_Parent And IsY_Image_Parent_ And IsY_Cnt_Image_Parent)) Then
            '----------- Click Icon ---------------
            Me.GoUp("M")
            '--------------------------------------
        Else
            Me.PictureBox1.Invalidate()

            ' Slots left Nothing by the path walk are skipped here, as in Paint.
            For x As Integer = LBound(FuncIcon_Path) To UBound(FuncIcon_Path)
                If Not IsNothing(FuncIcon_Path(x)) Then
                    '==========================================================
                    '==========================================================
                    'Paths Icons
                    '==========================================================
                    '==========================================================
                    Dim IsX_Path_ As Boolean = (e.X >= FuncIcon_Path(x).LocationIcon.X)
                    Dim IsX_Cnt_Path As Boolean = (e.X <= FuncIcon_Path(x).LocationIcon.X + FuncIcon_Path(x).SizeIcon.Width)
                    Dim IsY_Path_ As Boolean = (e.Y >= FuncIcon_Path(x).LocationIcon.Y)
                    Dim IsY_Cnt_Path As Boolean = (e.Y <= FuncIcon_Path(x).LocationIcon.Y + FuncIcon_Path(x).SizeIcon.Height)
                    '----------------------------------Check IsX IsY inside of Image
                    Dim IsX_Image_Path_ As Boolean = (e.X >= FuncIcon_Path(x).LocationIcon.X + Y_Bitmap_Path_Param)
                    Dim IsX_Cnt_Image_Path As Boolean = (e.X <= FuncIcon_Path(x).LocationIcon.X + FuncIcon_Path(x).SizeIcon.Width + Y_Bitmap_Path_Param)
                    Dim IsY_Image_Path_ As Boolean = (e.Y >= FuncIcon_Path(x).LocationIcon.Y + Y_Bitmap_Path_Param)
                    Dim IsY_Cnt_Image_Path As Boolean = (e.Y <= FuncIcon_Path(x).LocationIcon.Y + FuncIcon_Path(x).SizeIcon.Height + Y_Bitmap_Path_Param)
                    '**********************************************************************************
                    'End Check
                    '**********************************************************************************
                    If ((IsX_Path_ And IsX_Cnt_Path) And (IsY_Path_ And IsY_Cnt_Path)) Or _
                        (IsX_Image_Path_ And IsX_Cnt_Image_Path And IsY_Image_Path_ And IsY_Cnt_Image_Path) Then
                        '----------- Go To This Level & ReDraw Icon ---------------
                        GN_Menue_ID_ = FuncIcon_Path(x).RowID
                        ' Clicking a path icon makes that level current. Exit For stops the loop
                        ' because InitIcons_ has just replaced FuncIcon_Path.
                        InitIcons_()
                        Exit For
                        '--------------------------------------
                    Else
                        Me.PictureBox1.Invalidate()
                    End If

                End If

            Next
        End If
    End Sub
    ''' <summary>
    ''' Pressing the left button over an icon paints it with the pressed brush, marks it IsMouseDown
    ''' and moves focus to it within its own icon set. Icons not under the pointer return to their
    ''' default brush. Opening happens later, on MouseUp.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        If Not IsPaint_ Then
            Exit Sub
        End If
        If Not (e.Button = Windows.Forms.MouseButtons.Left) Then
            Exit Sub
        End If
        Dim Lower_Bound As Integer = LBound(FuncIcon_Nodes)
        Dim Upper_Bound As Integer = UBound(FuncIcon_Nodes)
        For x As Integer = Lower_Bound To Upper_Bound
            '-------------------------------------------------------DrawRectangle For Text
            Dim IsX_ As Boolean = (e.X >= FuncIcon_Nodes(x).LocationIcon.X)
            Dim IsX_Cnt As Boolean = (e.X <= FuncIcon_Nodes(x).LocationIcon.X + FuncIcon_Nodes(x).SizeIcon.Width)
            Dim IsY_ As Boolean = (e.Y >= FuncIcon_Nodes(x).LocationIcon.Y)
            Dim IsY_Cnt As Boolean = (e.Y <= FuncIcon_Nodes(x).LocationIcon.Y + FuncIcon_Nodes(x).SizeIcon.Height)
            '-------------------------------------------------------DrawRectangle For Image Of Icon
            Dim IsX_Image_ As Boolean = (e.X >= FuncIcon_Nodes(x).LocationIcon.X + Y_Bitmap_Nodes_Param)
            Dim IsX_Cnt_Image As Boolean = (e.X <= FuncIcon_Nodes(x).LocationIcon.X + FuncIcon_Nodes(x).SizeIcon.Width + Y_Bitmap_Nodes_Param)
            Dim IsY_Image_ As Boolean = (e.Y >= FuncIcon_Nodes(x).LocationIcon.Y + Y_Bitmap_Nodes_Param)
            Dim IsY_Cnt_Image As Boolean = (e.Y <= FuncIcon_Nodes(x).LocationIcon.Y + FuncIcon_Nodes(x).SizeIcon.Height + Y_Bitmap_Nodes_Param)
            '**********************************************************************************
            If ((IsX_ And IsX_Cnt) And (IsY_ And IsY_Cnt)) Or _
                (IsX_Image_ And IsX_Cnt_Image And IsY_Image_ And IsY_Cnt_Image And FuncIcon_Nodes(x).HasImage) Then
                '----------- Draw Icon ---------------
                FuncIcon_Nodes(x).BrushIcon = BrushIcon_MouseDown_Nodes
                ' Focus is exclusive within the grid: only the pressed node keeps IsFocused, which
                ' both Paint and the arrow-key handlers read.
                FuncIcon_Nodes(x).IsMouseDown = True
                '------------------------Focused---------------
                For xx As Integer = LBound(FuncIcon_Nodes) To UBound(FuncIcon_Nodes) Step 1
                    If xx = x Then
                        FuncIcon_Nodes(xx).IsFocused = True
                    Else
                        FuncIcon_Nodes(xx).IsFocused = False
                    End If
                Next xx

                '------------------------------------------------------------------------------
            Else
                ' Resetting to the default brush clears any hover colour left on nodes away from
                ' the pointer.
                FuncIcon_Nodes(x).BrushIcon = BrushIcon_Default_Nodes
            End If
            Me.PictureBox1.Invalidate()
        Next
        '**********************************************************************
        'Parents Icon
        '**********************************************************************
        Dim IsX_Parent_ As Boolean = (e.X >= FuncIcon_Parent.LocationIcon.X)
        Dim IsX_Cnt_Parent As Boolean = (e.X <= FuncIcon_Parent.LocationIcon.X + FuncIcon_Parent.SizeIcon.Width)
        Dim IsY_Parent_ As Boolean = (e.Y >= FuncIcon_Parent.LocationIcon.Y)
        Dim IsY_Cnt_Parent As Boolean = (e.Y <= FuncIcon_Parent.LocationIcon.Y + FuncIcon_Parent.SizeIcon.Height)
        '-------------------------------------------------------DrawRectangle For Image Of Icon
        Dim IsX_Image_Parent_ As Boolean = (e.X >= FuncIcon_Parent.LocationIcon.X + Y_Bitmap_Parent_Param)
        Dim IsX_Cnt_Image_Parent As Boolean = (e.X <= FuncIcon_Parent.LocationIcon.X + FuncIcon_Parent.SizeIcon.Width + Y_Bitmap_Parent_Param)
        Dim IsY_Image_Parent_ As Boolean = (e.Y >= FuncIcon_Parent.LocationIcon.Y + Y_Bitmap_Parent_Param)
        Dim IsY_Cnt_Image_Parent As Boolean = (e.Y <= FuncIcon_Parent.LocationIcon.Y + FuncIcon_Parent.SizeIcon.Height + Y_Bitmap_Parent_Param)
        '**********************************************************************************
        If ((IsX_Parent_ And IsX_Cnt_Parent) And (IsY_Parent_ And IsY_Cnt_Parent) Or _
            (IsX_Image_Parent_ And IsX_Cnt_Image_Parent And IsY_Image_Parent_ And IsY_Cnt_Image_Parent)) Then
            ' Pressing the corner icon only changes its brush and sets IsMouseDown; no focus flag
            ' is tracked for it.
            FuncIcon_Parent.BrushIcon = BrushIcon_MouseDown_Parent
            FuncIcon_Parent.IsMouseDown = True
        Else
            FuncIcon_Parent.BrushIcon = BrushIcon_Default_Parent
        End If
        Me.PictureBox1.Invalidate()

        ' Path icons get the same pressed brush, with focus exclusive among the path entries.
        For x As Integer = LBound(FuncIcon_Path) To UBound(FuncIcon_Path)
            If Not IsNothing(FuncIcon_Path(x)) Then
                '==========================================================
                '==========================================================
                'Paths Icons
                '==========================================================
                '==========================================================
                Dim IsX_Path_ As Boolean = (e.X >= FuncIcon_Path(x).LocationIcon.X)
                Dim IsX_Cnt_Path As Boolean = (e.X <= FuncIcon_Path(x).LocationIcon.X + FuncIcon_Path(x).SizeIcon.Width)
                Dim IsY_Path_ As Boolean = (e.Y >= FuncIcon_Path(x).LocationIcon.Y)
                Dim IsY_Cnt_Path As Boolean = (e.Y <= FuncIcon_Path(x).LocationIcon.Y + FuncIcon_Path(x).SizeIcon.Height)
                '----------------------------------Check IsX IsY inside of Image
                Dim IsX_Image_Path_ As Boolean = (e.X >= FuncIcon_Path(x).LocationIcon.X + Y_Bitmap_Path_Param)
                Dim IsX_Cnt_Image_Path As Boolean = (e.X <= FuncIcon_Path(x).LocationIcon.X + FuncIcon_Path(x).SizeIcon.Width + Y_Bitmap_Path_Param)
                Dim IsY_Image_Path_ As Boolean = (e.Y >= FuncIcon_Path(x).LocationIcon.Y + Y_Bitmap_Path_Param)
                Dim IsY_Cnt_Image_Path As Boolean = (e.Y <= FuncIcon_Path(x).LocationIcon.Y + FuncIcon_Path(x).SizeIcon.Height + Y_Bitmap_Path_Param)
                '**********************************************************************************
                'End Check
                '**********************************************************************************
                If ((IsX_Path_ And IsX_Cnt_Path) And (IsY_Path_ And IsY_Cnt_Path)) Or _
                    (IsX_Image_Path_ And IsX_Cnt_Image_Path And IsY_Image_Path_ And IsY_Cnt_Image_Path) Then
                    FuncIcon_Path(x).BrushIcon = BrushIcon_MouseDown_Path
                    FuncIcon_Path(x).IsMouseDown = True
                    '------------------------Focused---------------
                    For xx As Integer = LBound(FuncIcon_Path) To UBound(FuncIcon_Path) Step 1
                        If xx = x Then
                            FuncIcon_Path(xx).IsFocused = True
                        Else
                            FuncIcon_Path(xx).IsFocused = False
                        End If
                    Next xx

                    '------------------------------------------------------------------------------
                Else
                    FuncIcon_Path(x).BrushIcon = BrushIcon_Default_Path
                End If
                Me.PictureBox1.Invalidate()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Tracks hover over every icon set for any button state, swapping in the hover brushes. For
    ''' nodes it also sets IsMouseOver, which Paint reads to write that caption in the bottom-left
    ''' area.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, _
                                     ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        If Not IsPaint_ Then
            Exit Sub
        End If
        Dim Lower_Bound As Integer = LBound(FuncIcon_Nodes)
        Dim Upper_Bound As Integer = UBound(FuncIcon_Nodes)
        For x As Integer = Lower_Bound To Upper_Bound
            '-------------------------------------------------------
            'DrawRectangle For Text
            '-------------------------------------------------------
            Dim IsX_ As Boolean = (e.X >= FuncIcon_Nodes(x).LocationIcon.X)
            Dim IsX_Cnt As Boolean = (e.X <= FuncIcon_Nodes(x).LocationIcon.X + FuncIcon_Nodes(x).SizeIcon.Width)
            Dim IsY_ As Boolean = (e.Y >= FuncIcon_Nodes(x).LocationIcon.Y)
            Dim IsY_Cnt As Boolean = (e.Y <= FuncIcon_Nodes(x).LocationIcon.Y + FuncIcon_Nodes(x).SizeIcon.Height)
            '-------------------------------------------------------
            'DrawRectangle For Image Of Icon
            '-------------------------------------------------------
            Dim IsX_Image_ As Boolean = (e.X >= FuncIcon_Nodes(x).LocationIcon.X + Y_Bitmap_Nodes_Param)
            Dim IsX_Cnt_Image As Boolean = (e.X <= FuncIcon_Nodes(x).LocationIcon.X + FuncIcon_Nodes(x).SizeIcon.Width + Y_Bitmap_Nodes_Param)
            Dim IsY_Image_ As Boolean = (e.Y >= FuncIcon_Nodes(x).LocationIcon.Y + Y_Bitmap_Nodes_Param)
            Dim IsY_Cnt_Image As Boolean = (e.Y <= FuncIcon_Nodes(x).LocationIcon.Y + FuncIcon_Nodes(x).SizeIcon.Height + Y_Bitmap_Nodes_Param)
            '**********************************************************************************
            If ((IsX_ And IsX_Cnt) And (IsY_ And IsY_Cnt)) Or _
                (IsX_Image_ And IsX_Cnt_Image And IsY_Image_ And IsY_Cnt_Image And FuncIcon_Nodes(x).HasImage) Then
                FuncIcon_Nodes(x).BrushIcon = BrushIcon_MouseMove_Nodes
                FuncIcon_Nodes(x).IsMouseOver = True
                '------------------------------------------------------------------------------
                '------------------------------------------------------------------------------
            Else
                FuncIcon_Nodes(x).BrushIcon = BrushIcon_Default_Nodes
                FuncIcon_Nodes(x).IsMouseOver = False
            End If
            ' A repaint is requested on each node check, so every mouse move redraws the whole
            ' box.
            Me.PictureBox1.Invalidate()
        Next
        '**********************************************************************
        'Parents Icon
        '**********************************************************************
        Dim IsX_Parent_ As Boolean = (e.X >= FuncIcon_Parent.LocationIcon.X)
        Dim IsX_Cnt_Parent As Boolean = (e.X <= FuncIcon_Parent.LocationIcon.X + FuncIcon_Parent.SizeIcon.Width)
        Dim IsY_Parent_ As Boolean = (e.Y >= FuncIcon_Parent.LocationIcon.Y)
        Dim IsY_Cnt_Parent As Boolean = (e.Y <= FuncIcon_Parent.LocationIcon.Y + FuncIcon_Parent.SizeIcon.Height)
        '-------------------------------------------------------DrawRectangle For Image Of Icon
        Dim IsX_Image_Parent_ As Boolean = (e.X >= FuncIcon_Parent.LocationIcon.X + Y_Bitmap_Parent_Param)
        Dim IsX_Cnt_Image_Parent As Boolean = (e.X <= FuncIcon_Parent.LocationIcon.X + FuncIcon_Parent.SizeIcon.Width + Y_Bitmap_Parent_Param)
        Dim IsY_Image_Parent_ As Boolean = (e.Y >= FuncIcon_Parent.LocationIcon.Y + Y_Bitmap_Parent_Param)
        Dim IsY_Cnt_Image_Parent As Boolean = (e.Y <= FuncIcon_Parent.LocationIcon.Y + FuncIcon_Parent.SizeIcon.Height + Y_Bitmap_Parent_Param)
        '**********************************************************************************
        If ((IsX_Parent_ And IsX_Cnt_Parent) And (IsY_Parent_ And IsY_Cnt_Parent) Or _
            (IsX_Image_Parent_ And IsX_Cnt_Image_Parent And IsY_Image_Parent_ And IsY_Cnt_Image_Parent)) Then
            ' The corner icon's hover brush is kept only while the pointer is over it; otherwise
            ' it reverts to the default.
            FuncIcon_Parent.BrushIcon = BrushIcon_MouseMove_Parent
        Else
            FuncIcon_Parent.BrushIcon = BrushIcon_Default_Parent
        End If
        Me.PictureBox1.Invalidate()

        For x As Integer = LBound(FuncIcon_Path) To UBound(FuncIcon_Path)
            If Not IsNothing(FuncIcon_Path(x)) Then
                '==========================================================
                '==========================================================
                'Paths Icons
                '==========================================================
                '==========================================================
                Dim IsX_Path_ As Boolean = (e.X >= FuncIcon_Path(x).LocationIcon.X)
                Dim IsX_Cnt_Path As Boolean = (e.X <= FuncIcon_Path(x).LocationIcon.X + FuncIcon_Path(x).SizeIcon.Width)
                Dim IsY_Path_ As Boolean = (e.Y >= FuncIcon_Path(x).LocationIcon.Y)
                Dim IsY_Cnt_Path As Boolean = (e.Y <= FuncIcon_Path(x).LocationIcon.Y + FuncIcon_Path(x).SizeIcon.Height)
                '----------------------------------Check IsX IsY inside of Image
                Dim IsX_Image_Path_ As Boolean = (e.X >= FuncIcon_Path(x).LocationIcon.X + Y_Bitmap_Path_Param)
                Dim IsX_Cnt_Image_Path As Boolean = (e.X <= FuncIcon_Path(x).LocationIcon.X + FuncIcon_Path(x).SizeIcon.Width + Y_Bitmap_Path_Param)
                Dim IsY_Image_Path_ As Boolean = (e.Y >= FuncIcon_Path(x).LocationIcon.Y + Y_Bitmap_Path_Param)
                Dim IsY_Cnt_Image_Path As Boolean = (e.Y <= FuncIcon_Path(x).LocationIcon.Y + FuncIcon_Path(x).SizeIcon.Height + Y_Bitmap_Path_Param)
                '**********************************************************************************
                'End Check
                '**********************************************************************************
                If ((IsX_Path_ And IsX_Cnt_Path) And (IsY_Path_ And IsY_Cnt_Path)) Or _
                    (IsX_Image_Path_ And IsX_Cnt_Image_Path And IsY_Image_Path_ And IsY_Cnt_Image_Path) Then
                    FuncIcon_Path(x).BrushIcon = BrushIcon_MouseMove_Path
                Else
                    FuncIcon_Path(x).BrushIcon = BrushIcon_Default_Path
                End If
                Me.PictureBox1.Invalidate()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Keyboard navigation: Back goes up a level, Down/Tab and Up step focus through the node
    ''' order, Left/Right move to the nearest node in the same row, Enter opens the focused node,
    ''' and Escape hides the form.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, _
                                 ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            '-------------------
            Case Keys.Back
                '-------------------
                Me.GoUp("K")
                '-------------------
            Case Keys.Down, Keys.Tab
                '-------------------
                Me.MoveFoucosForward()
                '-------------------
            Case Keys.Left
                '-------------------
                Me.MoveFoucosLeft()
                '-------------------
            Case Keys.Right
                '-------------------
                Me.MoveFoucosRight()
                '-------------------
            Case Keys.Up
                '-------------------
                Me.MoveFoucosBackward()
                '-------------------
            Case Keys.Enter
                '-------------------
                Me.ClickFuncIcon()
                '-------------------
            Case Keys.Escape
                '-------------------
                Me.Hide()
                '-------------------
        End Select
    End Sub
    ''' <summary>
    ''' Applies the stored font, prepares the arrow bitmaps and loads the first level.
    ''' </summary>
    Private Sub ThisForm_Load(ByVal sender As Object, _
                              ByVal e As System.EventArgs) Handles MyBase.Load
        ' LoadSettings sets Me.Font first, so the three caption fonts below pick up the stored
        ' font.
        LoadSettings()
        Font_Nodes_Caption = Me.Font '-->From User Settings
        Font_Parent_Caption = Me.Font '-->From User Settings
        Font_Path_Caption = Me.Font '-->From User Settings
        BitMapArrow.MakeTransparent(Color.White)
        BitmapGoBack.MakeTransparent(Color.White)
        ' 1 is the field default, so unless the level was changed before Load, the menu opens at
        ' GN_Menue_ID_ROOT.
        If GN_Menue_ID_ = 1 Then
            GN_Menue_ID_ = GN_Menue_ID_ROOT
        End If
        InitIcons_()

    End Sub
    ''' <summary>
    ''' Repaints on resize because the grid, corner icon and caption positions are all derived from
    ''' the box's current size.
    ''' </summary>
    Private Sub ThisForm_Resize(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles Me.Resize
        Me.PictureBox1.Invalidate()
    End Sub
    ''' <summary>
    ''' Runs when the hidden form is shown again. It reapplies the font from settings and repaints,
    ''' keeping the level and icons as they were.
    ''' </summary>
    Private Sub GN_FrmMenu_VisibleChanged(ByVal sender As Object, _
                                          ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If (Me.Visible) Then
            LoadSettings()
            Font_Nodes_Caption = Me.Font '-->From User Settings
            Font_Parent_Caption = Me.Font '-->From User Settings
            Font_Path_Caption = Me.Font '-->From User Settings
            PictureBox1.Invalidate()
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds all icon state for GN_Menue_ID_: the grid from the rows Select_All returns for it,
    ''' the corner icon from its own row, and the breadcrumb by following each row's GN_Menue_ID
    ''' column up to the root. Old bitmaps are disposed as they are replaced, and drawing resumes
    ''' only once every array is in place.
    ''' </summary>
    Private Sub InitIcons_()
        ' Blocks painting and mouse handling while the arrays are half-built.
        IsPaint_ = False
        Dim objGN_Menue As New ERP_DatabaseLayer.General.GN_Menue()
        ' Each returned row becomes one grid icon; zero rows give node arrays of length 0.
        Dim dt_for_Nodes As DataTable = objGN_Menue.Select_All(ERP_Common.Enums.IsActive.All, GN_Menue_ID_, True, "")
        '---------------------------------------------------------------
        Dim idx_temp As Integer = 0
        ' Old node bitmaps are released before the array is replaced; the shared error bitmap is
        ' skipped.
        DisposeBitmaps(Bitmap_Nodes)
        ReDim FuncIcon_Nodes(dt_for_Nodes.Rows.Count - 1)
        ReDim Bitmap_Nodes(dt_for_Nodes.Rows.Count - 1)
        For idx As Integer = idx_temp To dt_for_Nodes.Rows.Count - 1

            '-----------For Nodes --------------------------------------
            FuncIcon_Nodes(idx) = New General.FuncIcon()
            ' A missing or non-numeric RowID becomes -1, and names and descriptions default to
            ' empty strings. Both the name and the caption come from RowName.
            FuncIcon_Nodes(idx).RowID = WelmeviaValidation.Validating.GetNumericValue(dt_for_Nodes.Rows(idx)("RowID"), -1)
            FuncIcon_Nodes(idx).FunctionName = WelmeviaValidation.Validating.GetStringValue(dt_for_Nodes.Rows(idx)("RowName"), "")
            FuncIcon_Nodes(idx).FunctionCaption = WelmeviaValidation.Validating.GetStringValue(dt_for_Nodes.Rows(idx)("RowName"), "")
            FuncIcon_Nodes(idx).FunctionDesc = WelmeviaValidation.Validating.GetStringValue(dt_for_Nodes.Rows(idx)("RowDesc"), "")
            FuncIcon_Nodes(idx).BrushIcon = BrushIcon_Default_Nodes
            FuncIcon_Nodes(idx).IsFocused = False
            FuncIcon_Nodes(idx).SizeIcon = New Size(IconWidth_Nodes, IconHeight_Nodes)

            ' IsLeaf decides what a click does: false opens the node as a new level, true runs it
            ' through Do_Functions.
            FuncIcon_Nodes(idx).IsLeaf = WelmeviaValidation.Validating.GetBooleanValue(dt_for_Nodes.Rows(idx)("IsLeaf"), False)
            FuncIcon_Nodes(idx).LeafNodeFunctionType = WelmeviaValidation.Validating.GetStringValue(dt_for_Nodes.Rows(idx)("LeafNodeFunctionType"), "")

            '------------Load Image For Nodes --------------------------
            Dim ms_nodes As System.IO.MemoryStream = _
                objGN_Menue.GetImage(WelmeviaValidation.Validating.GetNumericValue(dt_for_Nodes.Rows(idx)("RowID"), -1))
            ' Any decode failure falls back to the shared error bitmap with HasImage = False. That
            ' makes Paint draw it at half size and makes the mouse handlers ignore the image box.
            Try
                Bitmap_Nodes(idx) = _
                Bitmap.FromStream(ms_nodes, True)
                FuncIcon_Nodes(idx).HasImage = True
            Catch ex As Exception
                Bitmap_Nodes(idx) = BitmapErrorLoadingImageFromDB
                FuncIcon_Nodes(idx).HasImage = False
            End Try
        Next idx
        ' The first node starts focused so Enter and the arrow keys have a starting point; GoUp
        ' may move the focus afterwards.
        If FuncIcon_Nodes.Length > 0 Then
            FuncIcon_Nodes(0).IsFocused = True
        End If
        '-----------For Parent --------------------------------------
        Dim dt_for_Parent As DataTable = objGN_Menue.Select_By_RowID(GN_Menue_ID_)
        ' If the current row is not found, the corner icon keeps whatever the previous rebuild put
        ' there.
        If dt_for_Parent.Rows.Count > 0 Then
            With FuncIcon_Parent
                .RowID = WelmeviaValidation.Validating.GetNumericValue(dt_for_Parent.Rows(0)("RowID"), -1)
                .FunctionName = WelmeviaValidation.Validating.GetStringValue(dt_for_Parent.Rows(0)("RowName"), "")
                .FunctionCaption = WelmeviaValidation.Validating.GetStringValue(dt_for_Parent.Rows(0)("RowName"), "")
                .FunctionDesc = WelmeviaValidation.Validating.GetStringValue(dt_for_Parent.Rows(0)("RowDesc"), "")
                .BrushIcon = BrushIcon_Default_Parent
                ' This position is provisional; Paint recomputes it from the icon width on every
                ' draw.
                .LocationIcon = _
                    New Point(Me.PictureBox1.Width - IconWidth_Nodes, 10)
                .SizeIcon = New Size(X_Bitmap_Nodes_Param * 6, Y_Bitmap_Nodes_Param * 6)
            End With
            '---------Load Image for Parent---------------
            Dim ms_parent As System.IO.MemoryStream = _
                objGN_Menue.GetImage(WelmeviaValidation.Validating.GetNumericValue(dt_for_Parent.Rows(0)("RowID"), -1))
            ' The previous corner bitmap is wrapped in an array only so DisposeBitmaps can be
            ' reused.
            DisposeBitmaps(New Bitmap() {Bitmap_Parent})
            Try
                Bitmap_Parent = _
                        Bitmap.FromStream(ms_parent, True)
            Catch ex As Exception
                Bitmap_Parent = BitmapErrorLoadingImageFromDB
            End Try
        End If
        '--------------------------------------------------------------

        '-----------Paths ----------------------
        Dim GN_Menu_FatherID As Long = GN_Menue_ID_
        ' The path buffers start with one slot and grow by one per ancestor. For example, current
        ' level 7, whose father is 3, whose father is the root 1, gives slots 0 = 7, 1 = 3 and 2 =
        ' 1.
        Dim Temp_FuncIcon_Path(0) As General.FuncIcon
        Dim Temp_Bitmap_Path(0) As Bitmap
        Dim Cnt As Integer = 0
        Dim IsStop As Boolean = False
        While Not IsStop

            ' The root row itself is still added on this pass; the flag ends the loop after it.
            If GN_Menu_FatherID = GN_Menue_ID_ROOT Then
                IsStop = True
            End If

            ' The walk ends when an id equal to GN_Menue_ID_ROOT is reached or when a row is not
            ' found. A missing row leaves its slot Nothing,
            ' and paint skips it.
            Dim dt As DataTable = objGN_Menue.Select_By_RowID(GN_Menu_FatherID)
            If dt.Rows.Count > 0 Then
                Temp_FuncIcon_Path(Cnt) = New General.FuncIcon()
                ' After each row is read, the walk continues from its GN_Menue_ID column, the
                ' father id. A missing value becomes -1, and that id is looked up on the next
                ' pass.
                Temp_FuncIcon_Path(Cnt).RowID = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("RowID"), -1)
                Temp_FuncIcon_Path(Cnt).FunctionName = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowName"), "")
                Temp_FuncIcon_Path(Cnt).FunctionCaption = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowName"), "")
                Temp_FuncIcon_Path(Cnt).FunctionDesc = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowDesc"), "")
                Temp_FuncIcon_Path(Cnt).BrushIcon = BrushIcon_Default_Path
                Temp_FuncIcon_Path(Cnt).IsFocused = False
                Temp_FuncIcon_Path(Cnt).SizeIcon = New Size(X_Bitmap_Nodes_Param * 6, Y_Bitmap_Nodes_Param * 6)
                '-->
                GN_Menu_FatherID = _
                    CLng(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("GN_Menue_ID"), -1))
                '---------Load Image for Path---------------
                Dim ms_path As System.IO.MemoryStream = _
                    objGN_Menue.GetImage(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("RowID"), -1))
                ' Uses the same decode-or-fallback rule as the node images.
                Try
                    Temp_Bitmap_Path(Cnt) = _
                        Bitmap.FromStream(ms_path, True)
                Catch ex As Exception
                    Temp_Bitmap_Path(Cnt) = BitmapErrorLoadingImageFromDB
                End Try
            Else
                IsStop = True
            End If
            ' A slot is added only when another pass will follow, so the final slot holds the root
            ' row or, after a failed lookup, stays Nothing.
            If Not IsStop Then
                Cnt = Cnt + 1
                ReDim Preserve Temp_FuncIcon_Path(Cnt)
                ReDim Preserve Temp_Bitmap_Path(Cnt)
            End If
        End While
        ' The new path arrays are swapped in only after the walk, and the old path bitmaps are
        ' disposed just before their array is replaced.
        FuncIcon_Path = Temp_FuncIcon_Path
        DisposeBitmaps(Bitmap_Path)
        Bitmap_Path = Temp_Bitmap_Path
        '----------------------------------------------

        IsPaint_ = True
        ' Drawing is re-enabled and a repaint is requested so Paint can set the new icon
        ' locations.
        Me.PictureBox1.Invalidate()
    End Sub
    ''' <summary>
    ''' Moves one level up toward the root, then puts focus on the node for the level just left, so
    ''' the user sees where they came from. Does nothing at the root.
    ''' </summary>
    Private Sub GoUp(ByVal MouseOrKeyboard As String)
        If Not (GN_Menue_ID_ = GN_Menue_ID_ROOT) Then

            ' The level being left; after the rebuild it appears as a node of its father.
            Dim temp_GN_Menue_ID As Long = GN_Menue_ID_
            Dim objGN_Menue As New ERP_DatabaseLayer.General.GN_Menue()
            Dim dt As DataTable = objGN_Menue.Select_By_RowID(GN_Menue_ID_)
            If dt.Rows.Count > 0 Then
                Dim intFatherID As Long = _
                        WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("GN_Menue_ID"), -1)
                ' Without a readable father id the level stays the same, but the icons are still
                ' rebuilt.
                If Not intFatherID = -1 Then
                    GN_Menue_ID_ = CInt(intFatherID)
                End If
            End If
            InitIcons_()

            '-----Checking Focuse ----------------------------------------------
            Dim b As Boolean = False
            ' For example, leaving level 7 for its father 3 rebuilds level 3 and focuses the node
            ' whose RowID is 7. This clears the default focus InitIcons_ gave node 0.
            For idx As Integer = LBound(FuncIcon_Nodes) To UBound(FuncIcon_Nodes)
                If FuncIcon_Nodes(idx).RowID = temp_GN_Menue_ID Then
                    FuncIcon_Nodes(idx).IsFocused = True
                    b = True
                Else
                    FuncIcon_Nodes(idx).IsFocused = False
                End If
            Next
            '-->
            If b Then
                PictureBox1.Invalidate()
            Else
                ' If no node matches, focus goes back to the first node, if there is one.
                If FuncIcon_Nodes.Length > 0 Then
                    FuncIcon_Nodes(0).IsFocused = True
                End If
            End If


        End If
    End Sub
    ''' <summary>
    ''' Keyboard counterpart of a node click: acts on the first focused node, opening it or running
    ''' it. The loop stops there because InitIcons_ may replace the array.
    ''' </summary>
    Private Sub ClickFuncIcon()
        For idx_FuncIcon_Nodes As Integer = LBound(FuncIcon_Nodes) To UBound(FuncIcon_Nodes)
            If FuncIcon_Nodes(idx_FuncIcon_Nodes).IsFocused Then
                If Not FuncIcon_Nodes(idx_FuncIcon_Nodes).IsLeaf Then
                    GN_Menue_ID_ = FuncIcon_Nodes(idx_FuncIcon_Nodes).RowID
                    InitIcons_()
                    Exit For
                Else
                    Me.Do_Functions(FuncIcon_Nodes(idx_FuncIcon_Nodes).RowID)
                    Exit For
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Moves focus to the next index, wrapping from the last back to 0. Because the grid fills
    ''' columns top to bottom, this moves down a column, then to the top of the next column on the
    ''' left. If no node is focused, the search leaves index 0, so focus lands on index 1.
    ''' </summary>
    Private Sub MoveFoucosForward()
        Dim FoucosIdx As Integer = 0
        For i As Integer = LBound(FuncIcon_Nodes) To UBound(FuncIcon_Nodes)
            If FuncIcon_Nodes(i).IsFocused Then
                FoucosIdx = i
                Exit For
            End If
        Next i
        ' With 5 nodes, focus at 4 gives 5, which is above the upper bound 4, so it wraps to 0. On
        ' an empty level the upper bound is -1 and the loops below do nothing.
        FoucosIdx = FoucosIdx + 1
        If FoucosIdx > UBound(FuncIcon_Nodes) Then
            FoucosIdx = 0
        End If
        For i As Integer = LBound(FuncIcon_Nodes) To UBound(FuncIcon_Nodes)
            If i = FoucosIdx Then
                FuncIcon_Nodes(i).IsFocused = True
            Else
                FuncIcon_Nodes(i).IsFocused = False
            End If
        Next i
        PictureBox1.Invalidate()
    End Sub
    ''' <summary>
    ''' Mirror of MoveFoucosForward: steps to the previous index and wraps from 0 to the last node,
    ''' so focus 0 of 5 goes to 4.
    ''' </summary>
    Private Sub MoveFoucosBackward()
        Dim FoucosIdx As Integer = 0
        For i As Integer = LBound(FuncIcon_Nodes) To UBound(FuncIcon_Nodes)
            If FuncIcon_Nodes(i).IsFocused Then
                FoucosIdx = i
                Exit For
            End If
        Next i
        FoucosIdx = FoucosIdx - 1
        If FoucosIdx < LBound(FuncIcon_Nodes) Then
            FoucosIdx = UBound(FuncIcon_Nodes)
        End If
        For i As Integer = LBound(FuncIcon_Nodes) To UBound(FuncIcon_Nodes)
            If i = FoucosIdx Then
                FuncIcon_Nodes(i).IsFocused = True
            Else
                FuncIcon_Nodes(i).IsFocused = False
            End If
        Next i
        PictureBox1.Invalidate()
    End Sub
    ''' <summary>
    ''' Among nodes at the same Y as the focused one, finds the one with the largest X still smaller
    ''' than the focused X, which is the nearest node to its left. The positions come from the last
    ''' paint.
    ''' </summary>
    Private Sub MoveFoucosLeft()
        Dim FoucosIdx As Integer = 0
        For i As Integer = LBound(FuncIcon_Nodes) To UBound(FuncIcon_Nodes)
            If FuncIcon_Nodes(i).IsFocused Then
                FoucosIdx = i
                Exit For
            End If
        Next i

        Dim FoucosIdx_Left As Integer = FoucosIdx
        For i As Integer = LBound(FuncIcon_Nodes) To UBound(FuncIcon_Nodes)
            ' For example, in a row with X 500 (focused), 340 and 180, the node at 340 is kept
            ' because it beats 180, so focus moves one column left. If nothing lies to the left,
            ' focus stays put.
            If FuncIcon_Nodes(i).LocationIcon.Y = FuncIcon_Nodes(FoucosIdx).LocationIcon.Y And i <> FoucosIdx Then
                If FuncIcon_Nodes(i).LocationIcon.X < FuncIcon_Nodes(FoucosIdx).LocationIcon.X Then
                    If FoucosIdx_Left = FoucosIdx Then
                        FoucosIdx_Left = i
                    End If

                    If FuncIcon_Nodes(i).LocationIcon.X > FuncIcon_Nodes(FoucosIdx_Left).LocationIcon.X Then
                        FoucosIdx_Left = i
                    End If
                End If
            End If
        Next i
        FoucosIdx = FoucosIdx_Left
        For i As Integer = LBound(FuncIcon_Nodes) To UBound(FuncIcon_Nodes)
            If i = FoucosIdx Then
                FuncIcon_Nodes(i).IsFocused = True
            Else
                FuncIcon_Nodes(i).IsFocused = False
            End If
        Next i
        PictureBox1.Invalidate()
    End Sub
    ''' <summary>
    ''' The same search to the right: picks the smallest X greater than the focused X in the same
    ''' row. At the rightmost column, focus stays.
    ''' </summary>
    Private Sub MoveFoucosRight()
        Dim FoucosIdx As Integer = 0
        For i As Integer = LBound(FuncIcon_Nodes) To UBound(FuncIcon_Nodes)
            If FuncIcon_Nodes(i).IsFocused Then
                FoucosIdx = i
                Exit For
            End If
        Next i

        Dim FoucosIdx_Right As Integer = FoucosIdx
        For i As Integer = LBound(FuncIcon_Nodes) To UBound(FuncIcon_Nodes)
            If FuncIcon_Nodes(i).LocationIcon.Y = FuncIcon_Nodes(FoucosIdx).LocationIcon.Y And i <> FoucosIdx Then
                If FuncIcon_Nodes(i).LocationIcon.X > FuncIcon_Nodes(FoucosIdx).LocationIcon.X Then
                    If FoucosIdx_Right = FoucosIdx Then
                        FoucosIdx_Right = i
                    End If

                    If FuncIcon_Nodes(i).LocationIcon.X < FuncIcon_Nodes(FoucosIdx_Right).LocationIcon.X Then
                        FoucosIdx_Right = i
                    End If
                End If
            End If
        Next i
        FoucosIdx = FoucosIdx_Right
        For i As Integer = LBound(FuncIcon_Nodes) To UBound(FuncIcon_Nodes)
            If i = FoucosIdx Then
                FuncIcon_Nodes(i).IsFocused = True
            Else
                FuncIcon_Nodes(i).IsFocused = False
            End If
        Next i
        PictureBox1.Invalidate()
    End Sub

    ''' <summary>
    ''' Runs a leaf menu function by its RowID. It is public, so other code can run a function
    ''' through the same access check.
    ''' </summary>
    Sub Do_Functions(ByVal Function_RowID_ As Long)
        ' If the access check fails, the menu stays open and nothing runs.
        If Not ERP_DatabaseLayer.General.Functions.IsAccessMenue(Function_RowID_, True) Then
            Exit Sub
        End If

        General.GN_MenuClickEvent.Do_Functions(Function_RowID_)

        ' After dispatch the menu is hidden, not closed, which keeps the current level for the
        ' next time it is shown.
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Applies the desktop font from the application settings; any failure reading it leaves the
    ''' current font in place.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            Me.Font = My.MySettings.Default.DesktopFont
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Disposes each bitmap in the array, skipping Nothing slots and the shared error bitmap so
    ''' that bitmap survives for later fallbacks. A Nothing array is accepted, as happens on the
    ''' first rebuild.
    ''' </summary>
    Private Sub DisposeBitmaps(ByVal bitmaps() As Bitmap)
        If bitmaps Is Nothing Then Exit Sub
        For Each bmp As Bitmap In bitmaps
            If bmp IsNot Nothing AndAlso bmp IsNot BitmapErrorLoadingImageFromDB Then
                bmp.Dispose()
            End If
        Next
    End Sub
    Private Sub SaveSettings()
        Try


        Catch ex As Exception

        End Try
    End Sub
End Class
