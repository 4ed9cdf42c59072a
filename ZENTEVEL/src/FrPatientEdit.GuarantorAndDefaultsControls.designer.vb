Partial Class FrPatientEdit
    Inherits bsFormRf

    Friend WithEvents TxGrZipCode As spLookUpZipCodeControl
    Friend WithEvents TxGrCity As bsTextbox
    Friend WithEvents TxGrAddress1 As bsTextbox
    Friend WithEvents TxGrAddress2 As bsTextbox
    Friend WithEvents RbGrNo As BsRadioButton
    Friend WithEvents RbGrYes As BsRadioButton
    Friend WithEvents CmbGrState As spCmbStates
    Friend WithEvents LbGuarantor As BsLabel
    Friend WithEvents Label18 As BsLabel
    Friend WithEvents CmProvider As spCmbProvider2
    Friend WithEvents LbReferring As BsLabel
    Friend WithEvents CmProvRef As spCmbReferring
    Friend WithEvents BxTab31 As spBox
    Friend WithEvents TxNote As bsRichTextBox
    Friend WithEvents BtAddClaim As bsBtTbAddClaim
    Friend WithEvents BtClaims As bsBtTbClaims
    Friend WithEvents BtTransactions As bsBtTbTransactions
    Friend WithEvents BtPaynAdj As bsBtTbPaynAdj
    Friend WithEvents BtCoPay As bsBtTbCoPay
    Friend WithEvents BxTab51 As spBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CmCondition As spCmbClaimsConditions
    Friend WithEvents TxLastseen As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents CmStates As spCmbStates
    Friend WithEvents CmDiag4 As vsCmDiagnos
    Friend WithEvents CmDiag3 As vsCmDiagnos
    Friend WithEvents CmDiag2 As vsCmDiagnos
    Friend WithEvents CmDiag1 As vsCmDiagnos
End Class
