' Reads and writes rows of the TR_ChequePrintControlsProperty table, where each row holds the
' layout, font, colour, visibility and text settings for one control under a parent record
' identified by TR_ChequePrintControls_ID. Insert_, Update_ and Delete_ build their commands
' through SQL_Builder and run them on the connection and transaction given to the constructor, so
' the caller owns opening, committing and rolling back. The two select methods open their own
' connection from CnString and fill a DataTable. Every method catches its exceptions, writes the
' message, number and routine name into PublicVariables.Err_, and signals failure with a False
' return or an empty table rather than throwing.
Option Strict On
Imports System.Data.SqlClient
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaSQL
Namespace Treasury
Public Class TR_ChequePrintControlsProperty
    ''' <summary>
    ''' Prefix for ErrRutine. Each method appends its own name, for example ending in
    ''' TR_ChequePrintControlsProperty.Insert_.
    ''' </summary>
    Private Const ClassFullName_ = "ERP_DatabaseLayer.Treasury.TR_ChequePrintControlsProperty."
    ''' <summary>
    ''' Table name passed to each SQL_Builder call. It also names the empty DataTable the selects
    ''' return when nothing was filled.
    ''' </summary>
    Public Const TableName_ As String = "TR_ChequePrintControlsProperty"
    ''' <summary>
    ''' Column-name constants. These strings are the ColNames entries handed to the builder, so they
    ''' must match the table's columns exactly.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const TR_ChequePrintControls_ID As String = "TR_ChequePrintControls_ID"

    ''' <summary>
    ''' Geometry columns are written from Integer arguments. Among the font columns, only the size
    ''' is Decimal; the style and GDI character set are Integer.
    ''' </summary>
    Public Const Control_Top As String = "Control_Top"
    Public Const Control_Left As String = "Control_Left"
    Public Const Control_Width As String = "Control_Width"
    Public Const Control_Height As String = "Control_Height"
    Public Const Control_FontName As String = "Control_FontName"
    Public Const Control_FontSize As String = "Control_FontSize"
    Public Const Control_FontStyle As String = "Control_FontStyle"
    Public Const Control_FontGdiCharSet As String = "Control_FontGdiCharSet"


    ''' <summary>
    ''' Colours are stored as strings and Visible/Enabled as Boolean. RightToLeft and TextAlign are
    ''' passed as Integer.
    ''' </summary>
    Public Const Control_ForeColor As String = "Control_ForeColor"
    Public Const Control_BackColor As String = "Control_BackColor"
    Public Const Control_Visible As String = "Control_Visible"
    Public Const Control_Enabled As String = "Control_Enabled"
    Public Const Control_RightToLeft As String = "Control_RightToLeft"
    Public Const Control_Text As String = "Control_Text"
    Public Const Control_TextAlign As String = "Control_TextAlign"
    Public Const Control_TextPrifix As String = "Control_TextPrifix"
    Public Const Control_TextSuffix As String = "Control_TextSuffix"

    ''' <summary>
    ''' Only Insert_ writes these two columns. Update_ leaves them, and the company and parent IDs,
    ''' unchanged.
    ''' </summary>
    Public Const RowDesc As String = "RowDesc"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

    ''' <summary>
    ''' Used only by Insert_, Update_ and Delete_. Both must be set, normally through the
    ''' two-argument constructor, with the connection open before those methods are called.
    ''' </summary>
    Public Property Transaction() As SqlTransaction
    Public Property Connection() As SqlConnection

    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Me.Transaction = _Transaction
        Me.Connection = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Transaction and Connection as Nothing. That is enough for the select methods, since
    ''' they open their own connection.
    ''' </summary>
    Public Sub New()


    End Sub
    ''' <summary>
    ''' Inserts one row and returns True once ExecuteNonQuery finishes without an exception.
    ''' GN_Company_ID is not a parameter: it comes from CurrentCompanyInfo_.RowID, so the new row
    ''' belongs to the current company. RowID is neither supplied nor read back here.
    ''' </summary>
    Public Function Insert_(ByVal TR_ChequePrintControls_ID_ As Long, ByVal Control_Top_ As Integer, ByVal Control_Left_ As Integer, ByVal Control_Width_ As Integer, ByVal Control_Height_ As Integer, ByVal Control_FontName_ As String, ByVal Control_FontSize_ As Decimal, ByVal Control_FontStyle_ As Integer, ByVal Control_FontGdiCharSet_ As Integer, ByVal Control_ForeColor_ As String, ByVal Control_BackColor_ As String, ByVal Control_Visible_ As Boolean, ByVal Control_Enabled_ As Boolean, ByVal Control_RightToLeft_ As Integer, ByVal Control_Text_ As String, ByVal Control_TextAlign_ As Integer, ByVal Control_TextPrifix_ As String, ByVal Control_TextSuffix_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean

        Dim Ret_Boolean As Boolean = False
        Dim SQLCmd As New SqlCommand

        Try
            Dim ColNames As Object()
            Dim NewValues As Object()
            ' If this value cannot convert to Int32, CInt throws. The general Catch then records
            ' the error and the method returns False.
            Dim CurrentCompanyID As Int32 = CInt(CurrentCompanyInfo_.RowID)

            ' ColNames and NewValues are built as parallel arrays of 21 entries, each value at the
            ' same index as its column. A new column must be added at the same position in both.
            ColNames = New Object() {GN_Company_ID, TR_ChequePrintControls_ID, Control_Top, Control_Left, Control_Width, Control_Height _
                                , Control_FontName, Control_FontSize, Control_FontStyle, Control_FontGdiCharSet, Control_ForeColor _
                                , Control_BackColor, Control_Visible, Control_Enabled, Control_RightToLeft, Control_Text _
                                , Control_TextAlign, Control_TextPrifix, Control_TextSuffix, RowDesc, UniqueIdentifierValue}

            NewValues = New Object() {CurrentCompanyID, TR_ChequePrintControls_ID_, Control_Top_, Control_Left_, Control_Width_, Control_Height_ _
                                , Control_FontName_, Control_FontSize_, Control_FontStyle_, Control_FontGdiCharSet_, Control_ForeColor_ _
                                , Control_BackColor_, Control_Visible_, Control_Enabled_, Control_RightToLeft_, Control_Text_ _
                                , Control_TextAlign_, Control_TextPrifix_, Control_TextSuffix_, RowDesc_, UniqueIdentifierValue_}


            ' This replaces the SqlCommand created above, so Finally disposes the built command.
            SQLCmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, ColNames, NewValues)
            With SQLCmd
                ' Writes allow 300 seconds; the selects allow 2000.
                .CommandTimeout = 300
                .Connection = Me.Connection
                ' Binding to the caller's transaction makes this insert commit or roll back
                ' together with the caller's other work.
                .Transaction = Me.Transaction
                SQLCmd.ExecuteNonQuery()

                ' Reached only when ExecuteNonQuery did not throw. The affected-row count is not
                ' checked.
                Ret_Boolean = True
            End With
        Catch sqlExp As SqlException
            ' Errors go into the shared PublicVariables.Err_ record and are not rethrown, so
            ' callers must test for False and read Err_ for the cause. The number joins Err.Number
            ' and the SqlException ErrorCode with a slash.
            With PublicVariables.Err_
                .ErrDesc = sqlExp.Message
                .ErrNumber = CStr(Err.Number) & "/" & sqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                ' For non-SQL failures, the description and number come from the Visual Basic Err
                ' object, which is filled from the caught exception.
                .ErrDesc = (Err.Description)
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            SQLCmd.Dispose()

        End Try

        Return Ret_Boolean
    End Function

    ''' <summary>
    ''' Overwrites the 17 settings columns of the row with the given RowID. It returns True even
    ''' when no row matched, because only the absence of an exception is checked.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, ByVal Control_Top_ As Integer, ByVal Control_Left_ As Integer, ByVal Control_Width_ As Integer, ByVal Control_Height_ As Integer, ByVal Control_FontName_ As String, ByVal Control_FontSize_ As Decimal, ByVal Control_FontStyle_ As Integer, ByVal Control_FontGdiCharSet_ As Integer, ByVal Control_ForeColor_ As String, ByVal Control_BackColor_ As String, ByVal Control_Visible_ As Boolean, ByVal Control_Enabled_ As Boolean, ByVal Control_RightToLeft_ As Integer, ByVal Control_Text_ As String, ByVal Control_TextAlign_ As Integer, ByVal Control_TextPrifix_ As String, ByVal Control_TextSuffix_ As String) As Boolean

        Dim Ret_Boolean As Boolean = False
        Dim SQLCmd As New SqlCommand
        Try
            Dim ColNames As Object()
            Dim NewValues As Object()

            ColNames = New Object() {Control_Top, Control_Left, Control_Width, Control_Height, Control_FontName, Control_FontSize, Control_FontStyle, Control_FontGdiCharSet, Control_ForeColor, Control_BackColor, Control_Visible, Control_Enabled, Control_RightToLeft, Control_Text, Control_TextAlign, Control_TextPrifix, Control_TextSuffix}
            NewValues = New Object() {Control_Top_, Control_Left_, Control_Width_, Control_Height_, Control_FontName_, Control_FontSize_, Control_FontStyle_, Control_FontGdiCharSet_, Control_ForeColor_, Control_BackColor_, Control_Visible_, Control_Enabled_, Control_RightToLeft_, Control_Text_, Control_TextAlign_, Control_TextPrifix_, Control_TextSuffix_}

            ' The filter text names @RowID, so the parameter added below must keep that exact
            ' name. The match is on RowID alone, with no company condition.
            SQLCmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, ColNames, NewValues, "(RowID = @RowID)")
            With SQLCmd
                .CommandTimeout = 300
                .Connection = Me.Connection
                .Transaction = Me.Transaction
                .Parameters.AddWithValue("@RowID", RowID_)
                SQLCmd.ExecuteNonQuery()

                Ret_Boolean = True
            End With
        Catch sqlExp As SqlException
            With PublicVariables.Err_
                .ErrDesc = sqlExp.Message
                .ErrNumber = CStr(Err.Number) & "/" & sqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = (Err.Description)
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            SQLCmd.Dispose()

        End Try

        Return Ret_Boolean
    End Function


    ''' <summary>
    ''' Deletes by RowID. Like the other writes, it returns True whenever no exception occurs,
    ''' including when no row had that RowID.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim Ret_Boolean As Boolean = False
        Dim SQLCmd As New SqlCommand
        Try
            Dim ColNames As Object()
            Dim NewValues As Object()

            ' RowID is the only column and value given to the builder, so it alone picks out the
            ' row; the company is not part of the match.
            ColNames = New Object() {RowID}
            NewValues = New Object() {RowID_}

            SQLCmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, ColNames, NewValues)
            With SQLCmd
                .CommandTimeout = 300
                .Connection = Me.Connection
                .Transaction = Me.Transaction
                SQLCmd.ExecuteNonQuery()

                Ret_Boolean = True

            End With

        Catch sqlExp As SqlException

            With PublicVariables.Err_
                .ErrDesc = sqlExp.Message
                .ErrNumber = CStr(Err.Number) & "/" & sqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = (Err.Description)
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            SQLCmd.Dispose()

        End Try

        Return Ret_Boolean

    End Function


    ''' <summary>
    ''' Fetches one row by RowID on a fresh connection from CnString, outside any transaction held
    ''' by this object and without a company filter. If that fails, the caller gets an empty table
    ''' named after the table, not Nothing.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim Ret_DataTable As DataTable
        Dim Ds_Main As New DataSet
        Using DaMain As New SqlDataAdapter
            Using CnMain As New SqlConnection(CnString)
                Dim SQLCmd As New SqlCommand
                Try
                    CnMain.Open()

                    ' The builder receives only the filter text. The @RowID value it refers to is
                    ' bound just below.
                    SQLCmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
                    With SQLCmd
                        .CommandTimeout = 2000
                        .Connection = CnMain
                        .Parameters.AddWithValue("@RowID", RowID_)
                    End With

                    DaMain.SelectCommand = SQLCmd
                    ' An adapter leaves an already-open connection open, which is why Finally
                    ' closes it explicitly.
                    DaMain.Fill(Ds_Main)


                Catch sqlExp As SqlException

                    With PublicVariables.Err_
                        .ErrDesc = sqlExp.Message
                        .ErrNumber = CStr(Err.Number) & "/" & sqlExp.ErrorCode
                        .ErrRutine = ClassFullName_ & "Select_By_RowID"
                    End With
                Catch Exp As Exception
                    With PublicVariables.Err_
                        .ErrDesc = (Err.Description)
                        .ErrNumber = CStr(Err.Number)
                        .ErrRutine = ClassFullName_ & "Select_By_RowID"
                    End With
                Finally
                    SQLCmd.Dispose()

                    ' Open itself may have failed, hence the state check before Close.
                    If CnMain.State = ConnectionState.Open Then
                        CnMain.Close()
                    End If

                End Try
            End Using
        End Using
        ' Fill creates Tables(0) whenever the query ran, even with zero rows. If an error stopped
        ' it first, an empty table with the same name is returned, so a failure looks like no rows
        ' unless Err_ is checked.
        Ret_DataTable = If(Ds_Main.Tables.Count > 0, Ds_Main.Tables(0), New DataTable(TableName_))
        Return Ret_DataTable
    End Function

    ''' <summary>
    ''' Lists the current company's rows for one parent ID, optionally narrowed by Where_. Where_ is
    ''' raw SQL appended after WHERE (1=1), so it must begin with AND or OR and refer to columns of
    ''' the inner query, which exposes all of the table's columns.
    ''' </summary>
    Public Function Select_All(ByVal TR_ChequePrintControls_ID_ As Long, ByVal Where_ As String) As DataTable
        Dim Ret_DataTable As DataTable
        Dim Select_ As String
        Dim SelectCommandText As String
        Dim Ds_Main As New DataSet
        Using DaMain As New SqlDataAdapter
            Using CnMain As New SqlConnection(CnString)
                Using SQLCmd As New SqlCommand
                    Try
                        Select_ = ""

                        ' Inner query: the company and parent filters are fixed here and bound as
                        ' parameters below, so Where_ can only narrow within them.
                        Select_ &= "SELECT A.*" & vbNewLine
                        Select_ &= "FROM TR_ChequePrintControlsProperty A " & vbNewLine
                        Select_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                        Select_ &= "AND (A.TR_ChequePrintControls_ID = @TR_ChequePrintControls_ID)" & vbNewLine
                        Select_ &= "" & vbNewLine

                        SelectCommandText = ""
                        ' Runs in the same batch as the SELECT, so the read does not wait on locks
                        ' held by other transactions and can see their uncommitted changes.
                        SelectCommandText &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                        SelectCommandText &= "SELECT * FROM " & vbNewLine
                        SelectCommandText &= "(" & Select_ & ")Q" & vbNewLine
                        ' (1=1) gives Where_ something to follow. For example, Where_ = "AND
                        ' Control_Visible = 1" produces WHERE (1=1) AND Control_Visible = 1, while
                        ' an empty Where_ leaves every row of Q selected.
                        SelectCommandText &= "WHERE (1=1) " & vbNewLine
                        SelectCommandText &= Where_ & vbNewLine
                        SelectCommandText &= "" & vbNewLine

                        CnMain.Open()
                        With SQLCmd

                            .CommandTimeout = 2000
                            .Connection = CnMain
                            .CommandType = CommandType.Text
                            .CommandText = SelectCommandText
                            ' The company comes from CurrentCompanyInfo_.RowID, the same source
                            ' Insert_ uses, so rows stored under another company are not returned.
                            .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                            .Parameters.AddWithValue("@TR_ChequePrintControls_ID", TR_ChequePrintControls_ID_)

                        End With
                        DaMain.SelectCommand = SQLCmd
                        DaMain.Fill(Ds_Main)


                    Catch sqlExp As SqlException

                        With PublicVariables.Err_
                            .ErrDesc = sqlExp.Message
                            .ErrNumber = CStr(Err.Number) & "/" & sqlExp.ErrorCode
                            .ErrRutine = ClassFullName_ & "Select_All"
                        End With
                    Catch Exp As Exception
                        With PublicVariables.Err_
                            .ErrDesc = (Err.Description)
                            .ErrNumber = CStr(Err.Number)
                            .ErrRutine = ClassFullName_ & "Select_All"
                        End With
                    Finally
                        SQLCmd.Dispose()

                        If CnMain.State = ConnectionState.Open Then
                            CnMain.Close()
                        End If

                    End Try
                End Using
            End Using
        End Using
        ' Same fallback as Select_By_RowID: if nothing was filled, the result is an empty table
        ' named TableName_.
        Ret_DataTable = If(Ds_Main.Tables.Count > 0, Ds_Main.Tables(0), New DataTable(TableName_))
        Return Ret_DataTable

    End Function

End Class
End Namespace
