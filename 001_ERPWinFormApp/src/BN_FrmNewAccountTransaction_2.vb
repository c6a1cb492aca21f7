Imports ERP_Common.Enums
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Banking
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class BN_FrmNewAccountTransaction_2
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnMoreInfo As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblRemainedPrice_New_Horof As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtBannedBy_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtBannedTot As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblBannedTot As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtBannedReason As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnDocSerialAlarm As DevComponents.DotNetBar.ButtonX
    Friend WithEvents chkCloseAccount As DevComponents.DotNetBar.Controls.CheckBoxX

    ''' <summary>
    ''' This field is Public and starts at 0 rather than at a named enum member. A caller that never
    ''' assigns it leaves the form holding the enum's underlying zero value.
    ''' </summary>
    Public BN_Fix_AccountTransactionType_ID_ As ERP_Common.Enums.BN_Fix_AccountTransactionType = 0
    ''' <summary>
    ''' This field defaults to Nothing, so any code that reads it has to allow for a form that was
    ''' opened without a calling form being assigned.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
    ''' <summary>
    ''' The array is declared without a size, so it is Nothing, not an empty array, until something
    ''' assigns it. Reading its Length or indexing it before then throws a NullReferenceException.
    ''' </summary>
    Public Sitvasion() As BN_AccountTransactionSitvasion.Fields

    ''' <summary>
    ''' These four Public references all start as Nothing. Each one stays absent unless code holding
    ''' the form instance assigns it, so readers must check for Nothing before using their members.
    ''' </summary>
    Public POS_INFO_ As BN_AccountTransaction.POS_INFO = Nothing
    Public Draft_INFO_ As BN_AccountTransaction.Draft_INFO = Nothing
    Public PayTo_INFO_ As BN_AccountTransaction.PayTo_INFO = Nothing
    Public ChequePay_INFO_ As BN_AccountTransaction.ChequePay_INFO = Nothing

    ''' <summary>
    ''' -1 marks that no customer is selected. The other Long identifiers below use the same -1
    ''' default, so at construction -1, not 0, is the value that means unset.
    ''' </summary>
    Dim selected_BN_Customer_ID As Long = -1
    ''' <summary>
    ''' The byte array is declared without a size, so it is Nothing rather than zero-length until
    ''' assigned.
    ''' </summary>
    Dim FileBuffer_() As Byte
    Private BN_Account_ID_ As Long = -1
    Private BN_AccountTransaction_ID_Last_ As Long = -1
    Private TR_Coffer_ID_ As Long = -1
    Private BN_AccountBookPage_ID_ As Long = -1

    ''' <summary>
    ''' The field starts at the None member of its enum, so the form begins with neither alternative
    ''' chosen.
    ''' </summary>
    Private Variz_Or_Bardasht_ As Variz_Or_Bardasht = Variz_Or_Bardasht.None

    Private IsShowMaximized_ As Boolean = True

    ''' <summary>
    ''' This string starts empty rather than Nothing, so Length and other String members can be
    ''' called on it straight away without a null check. The same holds for the message field below.
    ''' </summary>
    Private WhereCondition_ As String = ""

    Private MSG_For_Alarm_DocSerial_ As String = ""

    ''' <summary>
    ''' InitializeComponent creates, configures and lays out every control field declared above. Any
    ''' statement placed before it in this constructor would find those fields still Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base Form disposal still runs even if disposing the
        ' component container throws.
        Try
            ' components stays Nothing when no component needing a container was added. disposing
            ' is False when the call comes from the finalizer, and in that case other managed
            ' objects must not be touched, so both conditions are checked.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
