Partial Class FrClaimsEdit6Tran
    Inherits ZENTEVEL.bsFormRf

    Friend WithEvents TxUnits1 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxDollars1 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxUnits2 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxUnits3 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxUnits4 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxUnits5 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxUnits6 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxDollars2 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxDollars3 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxDollars4 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxDollars5 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxDollars6 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents CmModif1A As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif1B As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif2B As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif3B As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif4B As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif5B As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif6B As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif2A As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif3A As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif4A As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif5A As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif6A As ZENTEVEL.spCmbModifier
    Friend WithEvents LbIsNotBill As System.Windows.Forms.Label
End Class
