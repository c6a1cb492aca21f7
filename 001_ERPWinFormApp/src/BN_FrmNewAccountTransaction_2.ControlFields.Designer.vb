Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls

Partial Class BN_FrmNewAccountTransaction_2
    Inherits System.Windows.Forms.Form

    Friend WithEvents PanelBackground As PanelEx
    Friend WithEvents txtAccountNo As TextBoxX
    Friend WithEvents LabelX1 As LabelX
    Friend WithEvents PanelEx4 As PanelEx
    Friend WithEvents btnClose As ButtonX
    Friend WithEvents TabControl1 As DevComponents.DotNetBar.TabControl
    Friend WithEvents TabControlPanel1 As TabControlPanel
    Friend WithEvents PanelEx5 As PanelEx
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents TabItem1 As TabItem
    Friend WithEvents TabControlPanel2 As TabControlPanel
    Friend WithEvents PanelEx1 As PanelEx
    Friend WithEvents GridEX2 As Janus.Windows.GridEX.GridEX
    Friend WithEvents TabItem2 As TabItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblSelected_GN_Person_ID_N As LabelX
    Friend WithEvents lblBN_Fix_AccountTransactionType_N As LabelX
    Friend WithEvents btnSaveAndClose As ButtonX
    Friend WithEvents btnSaveAndNew As ButtonX
    Friend WithEvents btnViewAccountInfo As ButtonX
    Friend WithEvents btnSelectAccountNo As ButtonX
    Friend WithEvents lblucFDate1 As LabelX
    Friend WithEvents LabelX2 As LabelX
    Friend WithEvents LabelX12 As LabelX
    Friend WithEvents lblPriceBeHorof As LabelX
    Friend WithEvents txtRemainedPrice_New As TextBoxX
    Friend WithEvents LabelX6 As LabelX
    Friend WithEvents txtPrice As TextBoxX
    Friend WithEvents LabelX5 As LabelX
    Friend WithEvents lblPrice As LabelX
    Friend WithEvents txtRemainedPrice_Old As TextBoxX
    Friend WithEvents LabelX3 As LabelX
    Friend WithEvents btnPrice As ButtonX
    Friend WithEvents txtPayerOrReceiverAdrs As TextBoxX
    Friend WithEvents txtPayerOrReceiverPhoneNumber As TextBoxX
    Friend WithEvents txtPayerOrReceiverName As TextBoxX
    Friend WithEvents lblPayerOrReceiver As LabelX
    Friend WithEvents btnSelectBN_AccountBook As ButtonX
    Friend WithEvents txtDocSerial As TextBoxX
    Friend WithEvents LabelX8 As LabelX
    Friend WithEvents LabelX7 As LabelX
    Friend WithEvents txtRowDesc As TextBoxX
    Friend WithEvents LabelX10 As LabelX
    Friend WithEvents PanelEx2 As PanelEx
    Friend WithEvents lblFoundAccountNo As LabelX
    Friend WithEvents txtFTime As TextBoxX
    Friend WithEvents txtFDate As TextBoxX
    Friend WithEvents lblRemainedPrice_New_Info As LabelX
    Friend WithEvents lblBN_Fix_AccountPaymentType_ID_N As LabelX
    Friend WithEvents lblBN_Fix_AccountType2_ID_N As LabelX
    Friend WithEvents lblBN_LegalAccountType_ID_N As LabelX
    Friend WithEvents lblBN_Fix_LegalAccountType_ID_N As LabelX
    Friend WithEvents lblBN_Fix_AccountType1_ID_N As LabelX
    Friend WithEvents txtPaymentTypeInfo As TextBoxX
    Friend WithEvents lblCountTransactionForCurrentDay As LabelX
    Friend WithEvents lblCountTransactionForCurrentDay_Image As LabelX
    Friend WithEvents lblPaymentTypeInfo_Image As LabelX
    Friend WithEvents lblLegalAccCaption As LabelX
    Friend WithEvents LabelX9 As LabelX
    Friend WithEvents LabelX4 As LabelX
    Friend WithEvents ucfBN_Fix_AccountTransactionType2 As MelriRia.ucFKSelector2
    Friend WithEvents txtTR_Coffer_ID_N As TextBoxX
    Friend WithEvents LabelX11 As LabelX
    Friend WithEvents LabelX13 As LabelX

End Class
