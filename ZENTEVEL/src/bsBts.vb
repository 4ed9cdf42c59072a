Imports System.Drawing
Imports MwComponents

''' <summary>
''' Sets up a preset button whose only code is its constructor. Like every class in this file, it
''' fills in the inherited Name, size, Text and Image and adds no behaviour of its own.
''' </summary>
Public Class BtEB
    Inherits BtZentevel

    ''' <summary>
    ''' This runs after the BtZentevel constructor, so each value set here replaces whatever default
    ''' the base class gave.
    ''' </summary>
    Sub New()

        ' Name is the identifier, separate from the caption shown on screen. Several classes below
        ' share one Name, so a Name alone does not tell which class built a control.
        Name = "BtEB"
        ' 90 by 25 is the size most buttons here use. The 80 by 40 group and the icon-only buttons
        ' (30 or 32 wide) are the exceptions.
        Width = 90
        Height = 25
        ' The ampersand underlines the next letter and makes it the Alt shortcut, so this caption
        ' reads "Electronic" and Alt+E clicks it.
        Text = "&Electronic"
        ' Any exception while fetching the icon is swallowed, so the button is still built with
        ' its caption and no image. Every button here follows this pattern.
        Try
            ' If Main.IC is Nothing, reading BtElectronic_A throws a NullReferenceException, and
            ' the empty Catch absorbs that as well.
            Image = Main.IC.BtElectronic_A
        Catch : End Try

    End Sub

End Class

''' <summary>
''' Sets up the Convert button. Its Name, size and caption are its own; only the icon is shared.
''' </summary>
Public Class BtConvert
    Inherits BtZentevel

    Sub New()

        Name = "BtConvert"
        Width = 90
        Height = 25
        ' Alt+C is also the shortcut of bsBtCancel, bsBtCatalogs, bsBtClaim, bsBtClose,
        ' bsBtContinue, bsBtAddClaim and bsBtAttach, so any two of these on one form share a
        ' letter.
        Text = "&Convert"
        Try
            ' Reuses the backup icon, so changing BtBackup_A changes this button as well as
            ' bsBtBackup.
            Image = Main.IC.BtBackup_A
        Catch : End Try

    End Sub

End Class


''' <summary>
''' Sets up the generic Add button. Its Name drops the bs prefix that the class name carries, as
''' most Names in this file do.
''' </summary>
Public Class bsBtAdd
    Inherits BtZentevel

    Sub New()

        Name = "BtAdd"
        Width = 90
        Height = 25
        ' Alt+A is also the shortcut of bsBtAlert, bsBtTbAddClaim, bsBtSaveAdj, bsBtAddTrans and
        ' bsBtForms.
        Text = "&Add"
        Try
            Image = Main.IC.BtAdd_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up an Add variant that differs from bsBtAdd only in Name and caption.
''' </summary>
Public Class bsBtAddAddr
    Inherits BtZentevel

    Sub New()
        Name = "BtAddAddr"
        Width = 90
        Height = 25
        ' No ampersand in this caption, so the button has no Alt shortcut.
        Text = "Add Addr"
        Try
            Image = Main.IC.BtAdd_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the one Add variant with its own icon, BtAddClaim_A, instead of the shared BtAdd_A.
''' </summary>
Public Class bsBtAddClaim
    Inherits BtZentevel

    Sub New()
        Name = "BtAddClaim"
        Width = 90
        Height = 25
        ' The shortcut is Alt+C, the second word's first letter.
        Text = "Add &Claim"
        Try
            Image = Main.IC.BtAddClaim_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up another Add variant; its Name and caption carry the digit 2.
''' </summary>
Public Class bsBtAdd2
    Inherits BtZentevel

    Sub New()
        Name = "BtAdd2"
        Width = 90
        Height = 25
        ' There is no ampersand, so pressing Alt with a key does not reach this button.
        Text = "Add 2"
        Try
            ' Many Add buttons share BtAdd_A and differ only in Name and caption.
            Image = Main.IC.BtAdd_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up an Add variant with a short caption and no shortcut letter.
''' </summary>
Public Class bsBtAddIns
    Inherits BtZentevel

    Sub New()
        Name = "BtAddIns"
        Width = 90
        Height = 25
        Text = "Add Ins"
        Try
            Image = Main.IC.BtAdd_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' The class and Name say Legend, but the caption reads "Add Return". Code that looks it up by Name
''' must use BtAddLegend.
''' </summary>
Public Class bsBtAddLegend
    Inherits BtZentevel

    Sub New()
        Name = "BtAddLegend"
        Width = 90
        Height = 25
        ' Alt+R is also set on bsBtRepProc, bsBtFwdPrv, bsBtPrih, BtPrintMed, bsBtReceipt,
        ' bsBtRefresh, bsBtRefund and bsBtRestore.
        Text = "Add &Return"
        Try
            Image = Main.IC.BtAdd_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up an Add variant whose shortcut sits on the last letter of its caption.
''' </summary>
Public Class bsBtAddPat
    Inherits BtZentevel

    Sub New()
        Name = "BtAddPat"
        Width = 90
        Height = 25
        ' Alt+T, shared with bsBtFees, bsBtTransactions and bsBtTbTransactions.
        Text = "Add Pa&t"
        Try
            Image = Main.IC.BtAdd_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the longest Add caption that still fits the standard 90 width.
''' </summary>
Public Class bsBtAddPatAddr
    Inherits BtZentevel

    Sub New()
        Name = "BtAddPatAddr"
        Width = 90
        Height = 25
        ' Alt+D is also used by bsBtDel, bsBtDepends, bsBtDispatch and bsBtPostDistrib.
        Text = "Add Pat Ad&dr"
        Try
            Image = Main.IC.BtAdd_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up an Add variant whose caption ends in Plan.
''' </summary>
Public Class bsBtAddPlan
    Inherits BtZentevel

    Sub New()
        Name = "BtAddPlan"
        Width = 90
        Height = 25
        ' Alt+N, shared with bsBtPayPlan, bsBtNode, bsBtTbNotes and bsBtWebNext.
        Text = "Add Pla&n"
        Try
            Image = Main.IC.BtAdd_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up an Add variant paired by name with bsBtSign, though it uses the generic add icon, not
''' BtSignature_A.
''' </summary>
Public Class bsBtAddSign
    Inherits BtZentevel

    Sub New()
        Name = "BtAddSign"
        Width = 90
        Height = 25
        ' Alt+S is also claimed by bsBtSign, bsBtSave, bsBtSetup and bsBtSecondary.
        Text = "Add &Sign"
        Try
            Image = Main.IC.BtAdd_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up an Add variant with no shortcut letter.
''' </summary>
Public Class bsBtAddSub
    Inherits BtZentevel

    Sub New()
        Name = "BtAddSub"
        Width = 90
        Height = 25
        Text = "Add Sub"
        Try
            Image = Main.IC.BtAdd_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up an Add variant whose shortcut skips the first letters of the second word.
''' </summary>
Public Class bsBtAddTrans
    Inherits BtZentevel

    Sub New()
        Name = "BtAddTrans"
        Width = 90
        Height = 25
        ' The ampersand comes before the "a" of Trans, so the shortcut is Alt+A.
        Text = "Add Tr&ans"
        Try
            Image = Main.IC.BtAdd_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Appt button with its own icon.
''' </summary>
Public Class bsBtAppt
    Inherits BtZentevel

    Sub New()
        Name = "BtAppt"
        Width = 90
        Height = 25
        ' Alt+P, shared with bsBtClaimProc, bsBtPrint and bsBtTbPaynAdj.
        Text = "Ap&pt"
        Try
            Image = Main.IC.BtAppt_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Authorize button.
''' </summary>
Public Class bsBtAuth
    Inherits BtZentevel

    Sub New()
        Name = "BtAuth"
        Width = 90
        Height = 25
        ' Alt+O is also used by bsBtCPay, bsBtTbCoPay and bsBtProcs.
        Text = "Auth&orize"
        Try
            Image = Main.IC.BtAuth_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Backup button, whose icon BtConvert also uses.
''' </summary>
Public Class bsBtBackup
    Inherits BtZentevel
    Sub New()
        Name = "BtBackup"
        Width = 90
        Height = 25
        ' Alt+B is also the shortcut of bsBtBack.
        Text = "&Backup"
        Try
            Image = Main.IC.BtBackup_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Attach button, whose icon bsBtImage borrows.
''' </summary>
Public Class bsBtAttach
    Inherits BtZentevel

    Sub New()
        Name = "BtAttach"
        Width = 90
        Height = 25
        Text = "Atta&ch"
        Try
            Image = Main.IC.BtAttach_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Alerts button. Its icon is BtMsgAlerts, without the _A ending most icon members here
''' have.
''' </summary>
Public Class bsBtAlert
    Inherits BtZentevel

    Sub New()
        ' The Name is BtAlerts, with an s, unlike the class name.
        Name = "BtAlerts"
        Width = 90
        Height = 25
        Text = "&Alerts"
        Try
            Image = Main.IC.BtMsgAlerts
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Audit button. It is separate from bsBtFees, whose caption also says Audit.
''' </summary>
Public Class bsBtAudit
    Inherits BtZentevel

    Sub New()
        Name = "BtAudit"
        Width = 90
        Height = 25
        ' Alt+U, shared with bsBtPreAuth, bsBtQuery and bsBtPreDet.
        Text = "A&udit"
        Try
            Image = Main.IC.BtAudit_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Back button, which has its own BtBack_A icon.
''' </summary>
Public Class bsBtBack
    Inherits BtZentevel

    Sub New()
        Name = "BtBack"
        Width = 90
        Height = 25
        Text = "&Back"
        Try
            Image = Main.IC.BtBack_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Cancel button.
''' </summary>
Public Class bsBtCancel
    Inherits BtZentevel
    Sub New()
        Name = "BtCancel"
        Width = 90
        Height = 25
        Text = "&Cancel"
        Try
            Image = Main.IC.BtCancel_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Catalogs button. Its icon is read from BtDentalSum_A, not from a Catalogs-named
''' member.
''' </summary>
Public Class bsBtCatalogs
    Inherits BtZentevel

    Sub New()
        Name = "BtCatalogs"
        Width = 90
        Height = 25
        Text = "&Catalogs"
        Try
            Image = Main.IC.BtDentalSum_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up a second Electronic button, separate from BtEB.
''' </summary>
Public Class bsBtEbc
    Inherits BtZentevel

    Sub New()
        Name = "BtEbc"
        Width = 90
        Height = 25
        ' Same caption and Alt+E shortcut as BtEB, but a different Name and icon.
        Text = "&Electronic"
        Try
            Image = Main.IC.Ebc_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Claims button at the standard size. bsBtTbClaims is the 80 by 40 twin.
''' </summary>
Public Class bsBtClaims
    Inherits BtZentevel

    Sub New()
        Name = "BtClaims"
        Width = 90
        Height = 25
        ' Alt+M, shared with bsBtCommLog, bsBtMisc and bsBtTbClaims.
        Text = "Clai&ms"
        Try
            Image = Main.IC.BtClaims_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Close button.
''' </summary>
Public Class bsBtClose
    Inherits BtZentevel

    Sub New()
        Name = "BtClose"
        Width = 90
        Height = 25
        Text = "&Close"
        Try
            Image = Main.IC.BtClose_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Co-pay button at the standard size.
''' </summary>
Public Class bsBtCPay
    Inherits BtZentevel

    Sub New()
        Name = "BtCopay"
        Width = 90
        Height = 25
        ' The shortcut is Alt+O, the same letter as bsBtTbCoPay.
        Text = "C&o-pay"
        Try
            Image = Main.IC.BtCoPay_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Certificate button. Its Name and icon are shortened forms of the caption.
''' </summary>
Public Class bsBtCerts
    Inherits BtZentevel

    Sub New()
        Name = "BtCerts"
        Width = 90
        Height = 25
        ' Alt+E is also set on BtEB, bsBtEbc, bsBtEdit and bsBtRecurrence.
        Text = "C&ertificate"
        Try
            Image = Main.IC.BtCert_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the singular Claim button. It shares the BtClaims_A icon with bsBtClaims, but its Name
''' and shortcut differ.
''' </summary>
Public Class bsBtClaim
    Inherits BtZentevel

    Sub New()
        Name = "BtClaim"
        Width = 90
        Height = 25
        Text = "&Claim"
        Try
            Image = Main.IC.BtClaims_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the ClaimProc button, whose caption shows only "Procs".
''' </summary>
Public Class bsBtClaimProc
    Inherits BtZentevel

    Sub New()
        Name = "BtClaimProc"
        Width = 90
        Height = 25
        Text = "&Procs"
        Try
            Image = Main.IC.BtClaimProcs_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Repeat Procedures button with its own icon.
''' </summary>
Public Class bsBtRepProc
    Inherits BtZentevel

    Sub New()
        Name = "BtRepProc"
        ' 145 wide instead of the usual 90; this caption is much longer than the others.
        Width = 145
        Height = 25
        Text = "&Repeat Procedures"
        Try
            Image = Main.IC.BtRepProc_A
        Catch : End Try

    End Sub
End Class


''' <summary>
''' Sets up the CommLog button. Its caption and icon use the shorter "Comm".
''' </summary>
Public Class bsBtCommLog
    Inherits BtZentevel

    Sub New()
        Name = "BtCommLog"
        Width = 90
        Height = 25
        ' The ampersand sits on the second m, so the shortcut is Alt+M.
        Text = "Com&m"
        Try
            Image = Main.IC.BtComm_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Connect button with no shortcut letter.
''' </summary>
Public Class bsBtConnect
    Inherits BtZentevel
    Sub New()
        Name = "BtConnect"
        Width = 90
        Height = 25
        Text = "Connect"
        Try
            Image = Main.IC.BtConnect_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Continue button. Its icon is read from BtNext_A.
''' </summary>
Public Class bsBtContinue
    Inherits BtZentevel

    Sub New()
        Name = "BtContinue"
        Width = 90
        Height = 25
        Text = "&Continue"
        Try
            Image = Main.IC.BtNext_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Delete button. Its Name and class use the short form Del.
''' </summary>
Public Class bsBtDel
    Inherits BtZentevel
    Sub New()
        Name = "BtDel"
        Width = 90
        Height = 25
        Text = "&Delete"
        Try
            Image = Main.IC.BtDelete_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Dependents button.
''' </summary>
Public Class bsBtDepends
    Inherits BtZentevel

    Sub New()
        Name = "BtDepends"
        Width = 90
        Height = 25
        Text = "&Dependents"
        Try
            Image = Main.IC.BtDepends_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Dispatch button.
''' </summary>
Public Class bsBtDispatch
    Inherits BtZentevel

    Sub New()
        ' This Name keeps the bs prefix of the class name, unlike most buttons here, so a lookup
        ' for "BtDispatch" would not match it.
        Name = "bsBtDispatch"
        Width = 90
        Height = 25
        Text = "&Dispatch"
        Try
            Image = Main.IC.BtDispatch_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up an icon-only button with no caption.
''' </summary>
Public Class bsBtDown
    Inherits BtZentevel

    Sub New()
        Name = "BtDown"
        ' No Text is set here, so 32 pixels only has to hold the icon. If the icon fails to load,
        ' nothing set here gives the button a visible label.
        Width = 32
        Height = 25
        Try
            Image = Main.IC.BtDown_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Duplicate button with no shortcut letter.
''' </summary>
Public Class bsBtDup
    Inherits BtZentevel

    Sub New()
        Name = "BtDup"
        Width = 90
        Height = 25
        Text = "Duplicate"
        Try
            Image = Main.IC.BtDup_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Edit button.
''' </summary>
Public Class bsBtEdit
    Inherits BtZentevel

    Sub New()
        Name = "BtEdit"
        Width = 90
        Height = 25
        Text = "&Edit"
        Try
            Image = Main.IC.BtEdit_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up a button whose class, Name and icon say Fees but whose caption reads "Audit Trail".
''' </summary>
Public Class bsBtFees
    Inherits BtZentevel

    Sub New()
        Name = "BtFees"
        Width = 90
        Height = 25
        Text = "Audit &Trail"
        Try
            Image = Main.IC.BtFees_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up a button whose class, Name and icon say Forms but whose caption reads "Transactions".
''' Its Name differs from the BtTransactions buttons.
''' </summary>
Public Class bsBtForms
    Inherits BtZentevel

    Sub New()
        Name = "BtForms"
        Width = 90
        Height = 25
        Text = "Trans&actions"
        Try
            Image = Main.IC.BtForms_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Fwd - Next button. Its icon BtFwdNext_A differs from the BtFwd_A of bsBtFwdPrv.
''' </summary>
Public Class bsBtFwdNxt
    Inherits BtZentevel

    Sub New()
        Name = "BtFwdNxt"
        Width = 90
        Height = 25
        ' The ampersand before "w" gives Alt+W, which no other button in this file uses.
        Text = "F&wd - Next"
        Try
            Image = Main.IC.BtFwdNext_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the other half of the forward pair, with the shortcut on the r of Prev.
''' </summary>
Public Class bsBtFwdPrv
    Inherits BtZentevel

    Sub New()
        Name = "BtFwdPrv"
        Width = 90
        Height = 25
        Text = "Fwd - P&rev"
        Try
            Image = Main.IC.BtFwd_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Help button with no shortcut letter.
''' </summary>
Public Class bsBtHelp
    Inherits BtZentevel

    Sub New()
        Name = "BtHelp"
        Width = 90
        Height = 25
        Text = "Help"
        Try
            Image = Main.IC.BtHelp_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the History button.
''' </summary>
Public Class bsBtHist
    Inherits BtZentevel

    Sub New()
        Name = "BtHist"
        Width = 90
        Height = 25
        ' Alt+Y, shared with bsBtPayment.
        Text = "Histor&y"
        Try
            Image = Main.IC.BtHist_A
        Catch : End Try

    End Sub
End Class

Public Class bsBtImage
    Inherits BtZentevel

    Sub New()
        Name = "BtImage"
        Width = 90
        Height = 25
        Text = "&Image"
        Try
            ' Reuses the attach icon from bsBtAttach.
            Image = Main.IC.BtAttach_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Ledger button.
''' </summary>
Public Class bsBtLedger
    Inherits BtZentevel

    Sub New()
        Name = "BtLedger"
        Width = 90
        Height = 25
        Text = "&Ledger"
        Try
            Image = Main.IC.BtLedger_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up an icon-only button paired with bsBtLvwUp; both are 32 by 25.
''' </summary>
Public Class bsBtLvwDown
    Inherits BtZentevel

    Sub New()
        Name = "BtLvwDown"
        ' Same icon-only layout and icon as bsBtDown, under a different Name.
        Width = 32
        Height = 25
        Try
            Image = Main.IC.BtDown_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the upward member of the Lvw pair, with its own BtUp_A icon.
''' </summary>
Public Class bsBtLvwUp
    Inherits BtZentevel

    Sub New()
        Name = "BtLvwUp"
        Width = 32
        Height = 25
        Try
            Image = Main.IC.BtUp_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Misc button.
''' </summary>
Public Class bsBtMisc
    Inherits BtZentevel

    Sub New()
        Name = "BtMisc"
        Width = 90
        Height = 25
        Text = "&Misc"
        Try
            Image = Main.IC.BtMisc_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Messages button, whose shortcut is on the g.
''' </summary>
Public Class bsBtMsg
    Inherits BtZentevel

    Sub New()
        Name = "BtMsg"
        Width = 90
        Height = 25
        Text = "Messa&ges"
        Try
            Image = Main.IC.BtMsg_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Signature button, with its own BtSignature_A icon.
''' </summary>
Public Class bsBtSign
    Inherits BtZentevel

    Sub New()
        Name = "BtSign"
        Width = 90
        Height = 25
        Text = "&Signature"
        Try
            Image = Main.IC.BtSignature_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up a button whose class and Name say Node, while its caption and icon say Notes.
''' </summary>
Public Class bsBtNode
    Inherits BtZentevel

    Sub New()
        Name = "BtNode"
        Width = 90
        Height = 25
        Text = "&Notes"
        Try
            Image = Main.IC.BtNotes_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the OK button. Its caption has no ampersand, so Alt+O belongs to other buttons.
''' </summary>
Public Class bsBtOK
    Inherits BtZentevel

    Sub New()
        Name = "BtOK"
        Width = 90
        Height = 25
        Text = "OK"
        Try
            Image = Main.IC.BtOK_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Payment button.
''' </summary>
Public Class bsBtPayment
    Inherits BtZentevel

    Sub New()
        Name = "BtPayment"
        Width = 90
        Height = 25
        Text = "Pa&yment"
        Try
            Image = Main.IC.BtPayment_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the standard-size Pay and Adj button.
''' </summary>
Public Class bsBtPaynAdj
    Inherits BtZentevel

    Sub New()
        Name = "BtPaynAdj"
        Width = 90
        Height = 25
        ' A doubled ampersand shows as one literal ampersand, so this reads "Pay & Adj" with Alt+J
        ' as the shortcut.
        Text = "Pay && Ad&j"
        Try
            Image = Main.IC.BtPaynAdj_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the 80 by 40 Pay and Adj button. On one form with bsBtPaynAdj, both would carry the Name
''' BtPaynAdj.
''' </summary>
Public Class bsBtTbPaynAdj
    Inherits BtZentevel

    Sub New()
        ' Same Name and icon as bsBtPaynAdj. The two differ only in size, shortcut letter and
        ' image alignment.
        Name = "BtPaynAdj"
        ' 80 by 40 instead of 90 by 25. The extra height lets the image sit above the caption.
        Width = 80
        Height = 40
        ' Reads "Pay & Adj" with Alt+P, where bsBtPaynAdj uses Alt+J.
        Text = "&Pay && Adj"
        Try
            Image = Main.IC.BtPaynAdj_A
            ' Inside the Try, so the alignment changes only after the image has loaded. If loading
            ' fails, the caption keeps whatever alignment it already had.
            ImageAlign = ContentAlignment.TopCenter
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the 80 by 40 Transactions button, which puts its image above the caption.
''' </summary>
Public Class bsBtTbTransactions
    Inherits BtZentevel

    Sub New()
        ' Same Name and icon as bsBtTransactions, which is 100 by 25 with a padded caption.
        Name = "BtTransactions"
        Width = 80
        Height = 40
        ' There are no leading spaces here, unlike bsBtTransactions; the shortcut is Alt+T in
        ' both.
        Text = "&Transactions"
        Try
            Image = Main.IC.BtTransact_A
            ImageAlign = ContentAlignment.TopCenter
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the 80 by 40 Co-Pay button with the image above the caption.
''' </summary>
Public Class bsBtTbCoPay
    Inherits BtZentevel

    Sub New()
        ' The Name here is BtCoPay with a capital P, while bsBtCPay uses BtCopay.
        Name = "BtCoPay"
        Width = 80
        Height = 40
        ' The caption capitalises Pay, where bsBtCPay writes "Co-pay"; both use Alt+O.
        Text = "C&o-Pay"
        Try
            Image = Main.IC.BtCoPay_A
            ImageAlign = ContentAlignment.TopCenter
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the 80 by 40 Claims button.
''' </summary>
Public Class bsBtTbClaims
    Inherits BtZentevel

    Sub New()
        ' Same Name, caption and icon as bsBtClaims. Only size and image alignment differ.
        Name = "BtClaims"
        Width = 80
        Height = 40
        Text = "Clai&ms"
        Try
            Image = Main.IC.BtClaims_A
            ImageAlign = ContentAlignment.TopCenter
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the 80 by 40 Notes button. Its Name is BtNotes, while bsBtNode uses BtNode.
''' </summary>
Public Class bsBtTbNotes
    Inherits BtZentevel

    Sub New()
        Name = "BtNotes"
        Width = 80
        Height = 40
        Text = "&Notes"
        Try
            ' Uses BtNotes, while bsBtNode uses BtNotes_A.
            Image = Main.IC.BtNotes
            ImageAlign = ContentAlignment.TopCenter
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the 80 by 40 Add Claim button with the image above the caption.
''' </summary>
Public Class bsBtTbAddClaim
    Inherits BtZentevel

    Sub New()
        ' Same Name and icon as bsBtAddClaim, but the shortcut is Alt+A instead of Alt+C.
        Name = "BtAddClaim"
        Width = 80
        Height = 40
        Text = "&Add Claim"
        Try
            Image = Main.IC.BtAddClaim_A
            ImageAlign = ContentAlignment.TopCenter
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Pay Plan button with its own BtPayPlan_A icon.
''' </summary>
Public Class bsBtPayPlan
    Inherits BtZentevel

    Sub New()
        Name = "BtPayPlan"
        Width = 90
        Height = 25
        Text = "Pay Pla&n"
        Try
            Image = Main.IC.BtPayPlan_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Payrec button with no shortcut letter.
''' </summary>
Public Class bsBtPayrec
    Inherits BtZentevel

    Sub New()
        Name = "BtPayrec"
        Width = 90
        Height = 25
        Text = "Payrec"
        Try
            Image = Main.IC.BtPayrec_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Previous button, whose shortcut is Alt+V.
''' </summary>
Public Class bsBtPrev
    Inherits BtZentevel

    Sub New()
        Name = "BtPrev"
        Width = 90
        Height = 25
        Text = "Pre&vious"
        Try
            Image = Main.IC.BtPrevious_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Posting button. The ampersand before "i" makes Alt+I, which it shares with
''' bsBtImage.
''' </summary>
Public Class bsBtPosting
    Inherits BtZentevel

    Sub New()
        Name = "BtPosting"
        Width = 90
        Height = 25
        Text = "Post&ing"
        Try
            Image = Main.IC.BtPosting_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Post and Distribute button at 125 by 25.
''' </summary>
Public Class bsBtPostDistrib
    Inherits BtZentevel

    Sub New()
        Name = "BtPostDistrib"
        Width = 125
        Height = 25
        ' Reads "Post & Distribute" with Alt+D. At 125 wide it is broader than the usual 90, to
        ' fit this caption.
        Text = "Post && &Distribute"
        Try
            Image = Main.IC.BtPostDistrib_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Pre-Auth button.
''' </summary>
Public Class bsBtPreAuth
    Inherits BtZentevel

    Sub New()
        Name = "BtPreAuth"
        Width = 90
        Height = 25
        Text = "Pre-A&uth"
        Try
            Image = Main.IC.BtPreAuth_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up a button whose Name is BtPrevDet and whose class name is bsBtPreDet. Its caption and
''' icon match bsBtPrev, but its shortcut is Alt+U, not Alt+V.
''' </summary>
Public Class bsBtPreDet
    Inherits BtZentevel

    Sub New()
        Name = "BtPrevDet"
        Width = 90
        Height = 25
        Text = "Previo&us"
        Try
            Image = Main.IC.BtPrevious_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Proc and Info button.
''' </summary>
Public Class bsBtProcs
    Inherits BtZentevel

    Sub New()
        Name = "BtProcs"
        Width = 90
        Height = 25
        ' The doubled ampersand shows as one, so this reads "Proc & Info" with Alt+O.
        Text = "Pr&oc && Info"
        Try
            Image = Main.IC.BtProcs_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Prov ID button.
''' </summary>
Public Class bsBtProv
    Inherits BtZentevel

    Sub New()
        Name = "BtProv"
        Width = 90
        Height = 25
        ' Alt+V, shared with bsBtPrev and bsBtView.
        Text = "Pro&v ID"
        Try
            Image = Main.IC.BtProv_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Prih button with its own icon.
''' </summary>
Public Class bsBtPrih
    Inherits BtZentevel

    Sub New()
        Name = "BtPrih"
        Width = 90
        Height = 25
        Text = "P&rih"
        Try
            Image = Main.IC.BtPrih_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Print button.
''' </summary>
Public Class bsBtPrint
    Inherits BtZentevel
    Sub New()
        Name = "BtPrint"
        Width = 90
        Height = 25
        Text = "&Print"
        Try
            Image = Main.IC.BtPrint_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up a wider Print button. Its class name, like BtEB and BtConvert, has no bs prefix and
''' matches its Name.
''' </summary>
Public Class BtPrintMed
    Inherits BtZentevel
    Sub New()
        Name = "BtPrintMed"
        ' 110 wide, where bsBtPrint uses 90 with the same icon.
        Width = 110
        Height = 25
        ' The ampersand sits on the r, so the shortcut is Alt+R, not the Alt+P of bsBtPrint.
        Text = "P&rint of Info"
        Try
            Image = Main.IC.BtPrint_A
        Catch : End Try

    End Sub

End Class

''' <summary>
''' Sets up the Query button.
''' </summary>
Public Class bsBtQuery
    Inherits BtZentevel

    Sub New()
        Name = "BtQuery"
        Width = 90
        Height = 25
        Text = "Q&uery"
        Try
            Image = Main.IC.BtQuery_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Receipt button.
''' </summary>
Public Class bsBtReceipt
    Inherits BtZentevel

    Sub New()
        Name = "BtReceipt"
        Width = 90
        Height = 25
        Text = "&Receipt"
        Try
            Image = Main.IC.BtReceipt_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Recurrence button, with Alt+E as its shortcut.
''' </summary>
Public Class bsBtRecurrence
    Inherits BtZentevel

    Sub New()
        Name = "BtRecurrence"
        ' 105 wide, slightly wider than the usual 90.
        Width = 105
        Height = 25
        Text = "R&ecurrence"
        Try
            Image = Main.IC.BtRecurrence_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Refresh button.
''' </summary>
Public Class bsBtRefresh
    Inherits BtZentevel

    Sub New()
        Name = "BtRefresh"
        Width = 90
        Height = 25
        Text = "&Refresh"
        Try
            Image = Main.IC.BtRefresh_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Secondary button.
''' </summary>
Public Class bsBtSecondary
    Inherits BtZentevel

    Sub New()
        Name = "BtSecondary"
        Width = 90
        Height = 25
        Text = "&Secondary"
        Try
            Image = Main.IC.BtSecondary_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Refund button. Its icon is BtRefund, without the _A ending.
''' </summary>
Public Class bsBtRefund
    Inherits BtZentevel

    Sub New()
        Name = "BtRefund"
        Width = 90
        Height = 25
        Text = "&Refund"
        Try
            Image = Main.IC.BtRefund
        Catch : End Try

    End Sub
End Class


''' <summary>
''' Sets up the Restore button.
''' </summary>
Public Class bsBtRestore
    Inherits BtZentevel

    Sub New()
        Name = "BtRestore"
        Width = 90
        Height = 25
        Text = "&Restore"
        Try
            Image = Main.IC.BtRestore_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up an icon-only button with no caption.
''' </summary>
Public Class bsBtRight
    Inherits BtZentevel
    Sub New()
        Name = "BtRight"
        ' 30 wide, while the other icon-only buttons use 32.
        Width = 30
        Height = 25
        Try
            Image = Main.IC.BtRight_A
        Catch : End Try

    End Sub

End Class

''' <summary>
''' Sets up the Save button.
''' </summary>
Public Class bsBtSave
    Inherits BtZentevel

    Sub New()
        Name = "BtSave"
        Width = 90
        Height = 25
        Text = "&Save"
        Try
            Image = Main.IC.BtSave_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Save and Adj button with a padded caption.
''' </summary>
Public Class bsBtSaveAdj
    Inherits BtZentevel

    Sub New()
        Name = "BtSaveAdj"
        Width = 90
        Height = 25
        ' The leading spaces are part of the caption. The doubled ampersand shows as one, so this
        ' reads "Save & Adj" with Alt+A.
        Text = "  Save && &Adj"
        Try
            Image = Main.IC.BtSaveAdj_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the Setup button.
''' </summary>
Public Class bsBtSetup
    Inherits BtZentevel

    Sub New()
        Name = "BtSetup"
        Width = 90
        Height = 25
        Text = "&Setup"
        Try
            Image = Main.IC.BtSetup_A
        Catch : End Try

    End Sub
End Class


''' <summary>
''' Sets up the standard-height Transactions button, shorter than bsBtTbTransactions but under the
''' same Name.
''' </summary>
Public Class bsBtTransactions
    Inherits BtZentevel

    Sub New()
        Name = "BtTransactions"
        ' 100 wide instead of 90, to fit the padded caption.
        Width = 100
        Height = 25
        ' The leading spaces are kept in Text, and Alt+T is the shortcut.
        Text = "  &Transactions"
        Try
            Image = Main.IC.BtTransact_A
        Catch : End Try

    End Sub
End Class

''' <summary>
''' Sets up the View button.
''' </summary>
Public Class bsBtView
    Inherits BtZentevel
    Sub New()
        Name = "BtView"
        Width = 90
        Height = 25
        Text = "&View"
        Try
            Image = Main.IC.BtView_A
        Catch : End Try

    End Sub

End Class

''' <summary>
''' Sets up the tallest button in the file. Its icon WebNext has neither the Bt prefix nor the _A
''' ending.
''' </summary>
Public Class bsBtWebNext
    Inherits BtZentevel

    Sub New()
        Name = "BtWebNext"
        Width = 90
        ' Square, 90 by 90, unlike the other buttons, which are 25 or 40 high.
        Height = 90
        ' Alt+N, shared with bsBtNode, bsBtTbNotes, bsBtPayPlan and bsBtAddPlan.
        Text = "&Next"
        Try
            Image = Main.IC.WebNext
            ' Inside the Try, so if the image fails to load, the caption is not moved to the
            ' bottom either.
            TextAlign = ContentAlignment.BottomCenter
        Catch : End Try

    End Sub

End Class
