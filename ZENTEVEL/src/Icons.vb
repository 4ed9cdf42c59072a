' Holds the program's menu, button, toolbar, to-do and web images as public Image fields, each
' filled by an RM.GetImage call with a file name when an Icons object is constructed. The fields
' use instance initializers, so every New Icons repeats all of these calls in declaration order,
' and an exception from any single call stops construction of the whole object. GetIcon turns one
' of these images, or any other Image, into a separate Icon for places that need an Icon rather
' than an Image. Dispose follows the usual two-method pattern, but its overridable half is empty,
' so disposing an instance releases none of the images.
Imports System.Drawing
''' <summary>
''' The class declares no constructor, so the default one runs every field initializer below before
''' the object can be used. The fields are public and writable, so any holder of the instance can
''' replace an image.
''' </summary>
Public Class Icons
	Implements IDisposable

       ''' <summary>
       ''' Menu images, mostly with an Mn prefix, plus a few such as Ugol, Wait and Reindex. Several
       ''' file names are requested by more than one field, so changing one file name here does not
       ''' change the other fields that use it.
       ''' </summary>
       Public Ugol As Image = RM.GetImage("UGOL_A_16x16_256.ICO")
       Public Wait As Image = RM.GetImage("WAIT.ICO")
       Public MnAbout As Image = RM.GetImage("MNABOUT_A_16x16_256.ICO")
       Public MnNetwork As Image = RM.GetImage("NETWORK.ICO")
       Public MnClaim As Image = RM.GetImage("CLAIM.ICO")
       Public MnClaims As Image = RM.GetImage("CLAIMS.ICO")
       Public MnHelp As Image = RM.GetImage("MNHELP_A_16x16_256.ICO")
       Public MnTodoList As Image = RM.GetImage("MNTODOLIST.ICO")
       Public MnTodoListAdd As Image = RM.GetImage("MNTODOLISTADD.ICO")
       Public MnExit As Image = RM.GetImage("EXIT.ICO")
       Public MnCode As Image = RM.GetImage("CODETABLE.ICO")
       Public MnRepLabels As Image = RM.GetImage("MNREPLABELS_A_16x16_256.ICO")
       Public MnUsers As Image = RM.GetImage("MNUSERS_A_16x16_256.ICO")
       Public Mn1500Form As Image = RM.GetImage("PAPER.ICO")
       Public MnElectronic As Image = RM.GetImage("ELECTRONIC.ICO")
       Public MnEdit As Image = RM.GetImage("MNEDIT_A_16x16_256.ICO")
       Public MnPrinterSetup As Image = RM.GetImage("PRINTER.ICO")
       Public Reindex As Image = RM.GetImage("REINDEX.ICO")
       Public MnReport As Image = RM.GetImage("REPORT.ICO")
       ''' <summary>
       ''' MnRepAdj through MnRepProcedures request the same REPORT.ICO as MnReport, nine fields in
       ''' all. To give one report a different image, change only that field's file name.
       ''' </summary>
       Public MnRepAdj As Image = RM.GetImage("REPORT.ICO")
       Public MnRepAgingPayments As Image = RM.GetImage("REPORT.ICO")
       Public MnRepUsers As Image = RM.GetImage("REPORT.ICO")
       Public MnRepTransact As Image = RM.GetImage("REPORT.ICO")
       Public MnRepPayCharges As Image = RM.GetImage("REPORT.ICO")
       Public MnRepClaimsStatus As Image = RM.GetImage("REPORT.ICO")
       Public MnRepPayments As Image = RM.GetImage("REPORT.ICO")
       Public MnRepProcedures As Image = RM.GetImage("REPORT.ICO")
       Public MnPatient As Image = RM.GetImage("MNPATIENT_A_16x16_256.ICO")
       Public MnSysInfo As Image = RM.GetImage("MNSYSINFO_A_16x16_256.ICO")
       Public MnOptions As Image = RM.GetImage("MNOPTIONS_A_16x16_256.ICO")
       Public MnStatements As Image = RM.GetImage("STATEMENTS.ICO")
       Public MnPaysAdj As Image = RM.GetImage("PAYNADJ.ICO")
       Public MnTransactions As Image = RM.GetImage("TRANSACTIONS.ICO")
       Public MnCabbs As Image = RM.GetImage("MNCABBS_A_16x16_256.ICO")
       Public MnSchedules As Image = RM.GetImage("SCHEDULE.ICO")
       Public MnSchedOptions As Image = RM.GetImage("SCHECLOCK.ICO")
       ''' <summary>
       ''' Requests the same SCHEDULE.ICO as MnSchedules. MnSchedOptions uses its own file.
       ''' </summary>
       Public MnSchedTimeTable As Image = RM.GetImage("SCHEDULE.ICO")
       Public MnHoliday As Image = RM.GetImage("HOLIDAYS.ICO")
       Public MnBackup As Image = RM.GetImage("BACKUP.ICO")
       Public MnRestore As Image = RM.GetImage("RESTORE.ICO")
       Public MnDocument As Image = RM.GetImage("WORD.ICO")
       Public MnPartners As Image = RM.GetImage("PARTNERS.ICO")
       Public MnPatients As Image = RM.GetImage("PATIENTS.ICO")

       ''' <summary>
       ''' From here on, most button images come in pairs whose field names end in _A and _H, with
       ''' the same suffix in the file name. For example, BtClose_A uses BTCLOSE_A_16x16_256.ICO and
       ''' BtClose_H uses BTCLOSE_H_16x16_256.ICO. A few fields without a suffix, such as BtNotes,
       ''' BtRefund and BtToDoList, stand alone.
       ''' </summary>
       Public BtClose_A As Image = RM.GetImage("BTCLOSE_A_16x16_256.ICO")
       Public BtClose_H As Image = RM.GetImage("BTCLOSE_H_16x16_256.ICO")
       Public BtCoPay_A As Image = RM.GetImage("COPAY_A.ICO")
       Public BtCoPay_H As Image = RM.GetImage("COPAY_H.ICO")
       Public BtAdd_A As Image = RM.GetImage("BTADD_A_16x16_256.ICO")
       Public BtAdd_H As Image = RM.GetImage("BTADD_H_16x16_256.ICO")
       Public BtDelete_A As Image = RM.GetImage("BTDELETE_A_16x16_256.ICO")
       Public BtDelete_H As Image = RM.GetImage("BTDELETE_H_16x16_256.ICO")
       Public BtEdit_A As Image = RM.GetImage("EDIT_A.ICO")
       Public BtEdit_H As Image = RM.GetImage("EDIT_H.ICO")
       Public BtElectronic_A As Image = RM.GetImage("ELECTRONIC_A.ICO")
       Public BtElectronic_H As Image = RM.GetImage("ELECTRONIC_H.ICO")
       Public BtSave_A As Image = RM.GetImage("BTSAVE_A_16x16_256.ICO")
       Public BtSave_H As Image = RM.GetImage("BTSAVE_H_16x16_256.ICO")
       Public BtSetup_A As Image = RM.GetImage("BTSETUP_A.ICO")
       Public BtSetup_H As Image = RM.GetImage("BTSETUP_H.ICO")
       Public BtCancel_A As Image = RM.GetImage("BTCANCEL_A_16x16_256.ICO")
       Public BtCancel_H As Image = RM.GetImage("BTCANCEL_H_16x16_256.ICO")

       Public BtPick_A As Image = RM.GetImage("BTPICK_A_16x16_256.ICO")
       Public BtPick_H As Image = RM.GetImage("BTPICK_H_16x16_256.ICO")
       Public BtReind1_A As Image = RM.GetImage("BTREIND1_A_16x16_256.ICO")
       Public BtReind2_A As Image = RM.GetImage("BTREIND2_A_16x16_256.ICO")
       Public BtReind3_A As Image = RM.GetImage("BTREIND3_A_16x16_256.ICO")
       Public BtView_A As Image = RM.GetImage("BTVIEW_A_16x16_256.ICO")
       Public BtView_H As Image = RM.GetImage("BTVIEW_H_16x16_256.ICO")
       Public BtPreview_A As Image = RM.GetImage("BTPREVIEW_A_16x16_256.ICO")
       Public BtPreview_H As Image = RM.GetImage("BTPREVIEW_H_16x16_256.ICO")
       Public BtClearinghouse_A As Image = RM.GetImage("BTCLEARINGHOUSE_16x16_256.ico")
       ''' <summary>
       ''' This pair breaks the suffix pattern: both file names share the base
       ''' BTCLEARINGHOUSE_16x16_256 and differ only in extension, .ico for _A and .PNG for _H.
       ''' </summary>
       Public BtClearinghouse_H As Image = RM.GetImage("BTCLEARINGHOUSE_16x16_256.PNG")
       Public BtPrint_A As Image = RM.GetImage("BTPRINTER_A.ICO")
       Public BtPrint_H As Image = RM.GetImage("BTPRINTER_H.ICO")
       Public BtPageFirst_A As Image = RM.GetImage("BTPAGEFIRST_A_16x16_256.ICO")
       Public BtPageFirst_H As Image = RM.GetImage("BTPAGEFIRST_H_16x16_256.ICO")
       Public BtPagePrev_A As Image = RM.GetImage("BTPAGEPREV_A_16x16_256.ICO")
       Public BtPagePrev_H As Image = RM.GetImage("BTPAGEPREV_H_16x16_256.ICO")
       Public BtPageNext_A As Image = RM.GetImage("BTPAGENEXT_A_16x16_256.ICO")
       Public BtPageNext_H As Image = RM.GetImage("BTPAGENEXT_H_16x16_256.ICO")
       Public BtPageLast_A As Image = RM.GetImage("BTPAGELAST_A_16x16_256.ICO")
       Public BtPageLast_H As Image = RM.GetImage("BTPAGELAST_H_16x16_256.ICO")
       Public BtLogin_A As Image = RM.GetImage("BTLOGIN_A_16x16_256.ICO")
       Public BtLogin_H As Image = RM.GetImage("BTLOGIN_H_16x16_256.ICO")
       Public BtExit_A As Image = RM.GetImage("BTEXIT_A_16x16_256.ICO")
       Public BtExit_H As Image = RM.GetImage("BTEXIT_H_16x16_256.ICO")
       Public BtReProcess_A As Image = RM.GetImage("BTREPROCESS_A_16x16_256.ICO")
       Public BtReProcess_H As Image = RM.GetImage("BTREPROCESS_H_16x16_256.ICO")
       Public BtOpen_A As Image = RM.GetImage("BTOPEN_A_16x16_256.ICO")
       Public BtOpen_H As Image = RM.GetImage("BTOPEN_H_16x16_256.ICO")
       Public BtCopy_A As Image = RM.GetImage("BTCOPY_A_16x16_256.ICO")
       Public BtCopy_H As Image = RM.GetImage("BTCOPY_H_16x16_256.ICO")
       Public BtCheck_A As Image = RM.GetImage("CHECK_A.ICO")
       Public BtCheck_H As Image = RM.GetImage("CHECK_H.ICO")
       Public BtAddClaim_A As Image = RM.GetImage("ADDCLAIM_A.ICO")
       Public BtAddClaim_H As Image = RM.GetImage("ADDCLAIM_H.ICO")
       Public BtClaims_A As Image = RM.GetImage("CLAIMS_A.ICO")
       Public BtClaims_H As Image = RM.GetImage("CLAIMS_H.ICO")
       Public BtClaimsOpened_A As Image = RM.GetImage("BTCLAIMSOPENED_A.ICO")
       Public BtClaimsOpened_H As Image = RM.GetImage("BTCLAIMSOPENED_H.ICO")
       Public BtClaimsClosed_A As Image = RM.GetImage("BTCLAIMSCLOSED_A.ICO")
       Public BtClaimsClosed_H As Image = RM.GetImage("BTCLAIMSCLOSED_H.ICO")

       Public BtPaynAdj_A As Image = RM.GetImage("PAYNADJ_A.ICO")
       Public BtPaynAdj_H As Image = RM.GetImage("PAYNADJ_H.ICO")
       Public BtTransact_A As Image = RM.GetImage("TRANSACTION_A.ICO")
       Public BtTransact_H As Image = RM.GetImage("TRANSACTION_H.ICO")

       Public BtAnesthesia_A As Image = RM.GetImage("BTANEST_A_16x16_256.ICO")
       Public BtAnesthesia_H As Image = RM.GetImage("BTANEST_H_16x16_256.ICO")
       Public BtInUse_A As Image = RM.GetImage("BTINUSE_A.ICO")
       Public BtInUse_H As Image = RM.GetImage("BTINUSE_H.ICO")
       Public BtDial_A As Image = RM.GetImage("BTDIAL_A.ICO")
       Public BtDial_H As Image = RM.GetImage("BTDIAL_H.ICO")
       Public BtSecondary_A As Image = RM.GetImage("BTSECONDARY_A.ICO")
       Public BtSecondary_H As Image = RM.GetImage("BTSECONDARY_H.ICO")
       Public BtBackup_A As Image = RM.GetImage("BTBACKUP_A.ICO")
       Public BtBackup_H As Image = RM.GetImage("BTBACKUP_H.ICO")
       Public BtRestore_A As Image = RM.GetImage("BTRESTORE_A.ICO")
       Public BtRestore_H As Image = RM.GetImage("BTRESTORE_H.ICO")
       Public BtSaveAdj_A As Image = RM.GetImage("BTSAVEADJ_A.ICO")
       Public BtSaveAdj_H As Image = RM.GetImage("BTSAVEADJ_H.ICO")
       Public BtLeft_A As Image = RM.GetImage("BTLEFT_A.ICO")
       Public BtLeft_H As Image = RM.GetImage("BTLEFT_H.ICO")
       Public BtRight_A As Image = RM.GetImage("BTRIGHT_A.ICO")
       Public BtRight_H As Image = RM.GetImage("BTRIGHT_H.ICO")
       Public BtEmail_A As Image = RM.GetImage("BTEMAIL_A.ICO")
       Public BtEmail_H As Image = RM.GetImage("BTEMAIL_H.ICO")
       Public BtRefresh_A As Image = RM.GetImage("BTREFRESH_A.ICO")
       Public BtRefresh_H As Image = RM.GetImage("BTREFRESH_H.ICO")
       Public BtNext_A As Image = RM.GetImage("BTNEXT_A.ICO")
       Public BtNext_H As Image = RM.GetImage("BTNEXT_H.ICO")
       Public BtRecurrence_A As Image = RM.GetImage("BTRECURR_A.ICO")
       Public BtRecurrence_H As Image = RM.GetImage("BTRECURR_H.ICO")
       Public BtRepProc_A As Image = RM.GetImage("BTREPPROC_A.ICO")
       Public BtRepProc_H As Image = RM.GetImage("BTREPPROC_H.ICO")
       ''' <summary>
       ''' The receipt pair reuses the BTPRINTER_A.ICO and BTPRINTER_H.ICO files already requested
       ''' for BtPrint_A and BtPrint_H.
       ''' </summary>
       Public BtReceipt_A As Image = RM.GetImage("BTPRINTER_A.ICO")
       Public BtReceipt_H As Image = RM.GetImage("BTPRINTER_H.ICO")
       Public BtBatch_A As Image = RM.GetImage("BATCH_A.ICO")
       Public BtBatch_H As Image = RM.GetImage("BATCH_H.ICO")
       Public BtNotes As Image = RM.GetImage("BTNOTES.ICO")
       Public BtFind_A As Image = RM.GetImage("BTFIND_A_16x16_256.ICO")
       Public BtFind_H As Image = RM.GetImage("BTFIND_H_16x16_256.ICO")
       Public BtAutoComplete_A As Image = RM.GetImage("AUTOC_A.ICO")
       Public BtAutoComplete_H As Image = RM.GetImage("AUTOC_H.ICO")
       Public BtDown_A As Image = RM.GetImage("BTDOWN_A.ICO")
       Public BtDown_H As Image = RM.GetImage("BTDOWN_H.ICO")
       Public BtUp_A As Image = RM.GetImage("BTUP_A.ICO")
       Public BtUp_H As Image = RM.GetImage("BTUP_H.ICO")
       Public BtRefund As Image = RM.GetImage("BTREFUND.ICO")
       ''' <summary>
       ''' Requests MNTODOLIST.ICO, the same file as MnTodoList and TdList.
       ''' </summary>
       Public BtToDoList As Image = RM.GetImage("MNTODOLIST.ICO")
       Public BtSmAdd_A As Image = RM.GetImage("BTSMADD_A_16x16_256.ICO")
       Public BtSmAdd_H As Image = RM.GetImage("BTSMADD_H_16x16_256.ICO")
       Public BtSmDelete_A As Image = RM.GetImage("BTSMDELETE_A_16x16_256.ICO")
       Public BtSmDelete_H As Image = RM.GetImage("BTSMDELETE_H_16x16_256.ICO")
       Public BtSmEdit_A As Image = RM.GetImage("BTSMEDIT_A_16x16_256.ICO")
       Public BtSmEdit_H As Image = RM.GetImage("BTSMEDIT_H_16x16_256.ICO")
       ''' <summary>
       ''' The _H field is declared before its _A partner, unlike the other pairs. This changes only
       ''' the order in which the two RM.GetImage calls run.
       ''' </summary>
       Public BtSmPatient_H As Image = RM.GetImage("BTSMPATIENT_H_16x16_256.ICO")
       Public BtSmPatient_A As Image = RM.GetImage("BTSMPATIENT_A_16x16_256.ICO")
       Public BtSmFind_A As Image = RM.GetImage("BTSMFIND_A_16x16_256.ICO")
       Public BtSmFind_H As Image = RM.GetImage("BTSMFIND_H_16x16_256.ICO")

       ''' <summary>
       ''' Five BMP images numbered 0 to 4. They are the only .BMP files requested in this class.
       ''' </summary>
       Public XpDown0 As Image = RM.GetImage("XPDOWN0.BMP")
       Public XpDown1 As Image = RM.GetImage("XPDOWN1.BMP")
       Public XpDown2 As Image = RM.GetImage("XPDOWN2.BMP")
       Public XpDown3 As Image = RM.GetImage("XPDOWN3.BMP")
       Public XpDown4 As Image = RM.GetImage("XPDOWN4.BMP")

       ''' <summary>
       ''' To-do images. TdList reuses MNTODOLIST.ICO, while TdList2 has a file of its own.
       ''' </summary>
       Public TdHigh1 As Image = RM.GetImage("HIGH1.ICO")
       Public TdHigh2 As Image = RM.GetImage("HIGH2.ICO")
       Public TdDone As Image = RM.GetImage("DONE.ICO")
       Public TdHighDone As Image = RM.GetImage("HIGHDONE.ICO")
       Public TdEmpty As Image = RM.GetImage("EMPTY.ICO")
       Public TdList As Image = RM.GetImage("MNTODOLIST.ICO")
       Public TdList2 As Image = RM.GetImage("MNTODOLIST2.ICO")

       ''' <summary>
       ''' Toolbar images, all PNG, that parallel menu fields with the same subject. For example,
       ''' Tb1500Form uses TBPAPER.PNG where Mn1500Form uses PAPER.ICO, and TbPatients uses
       ''' TBPATIENTS.PNG where MnPatients uses PATIENTS.ICO.
       ''' </summary>
       Public TbPatients As Image = RM.GetImage("TBPATIENTS.PNG")
       Public TbClaims As Image = RM.GetImage("TBCLAIMS.PNG")
       Public TbPayAdj As Image = RM.GetImage("TBPAYNADJ.PNG")
       Public TbTransactions As Image = RM.GetImage("TBTRANSACTIONS.PNG")
       Public Tb1500Form As Image = RM.GetImage("TBPAPER.PNG")
       Public TbElectronic As Image = RM.GetImage("TBELECTRONIC.PNG")
       Public TbStatements As Image = RM.GetImage("TBSTATEMENTS.PNG")
       Public TbSchedules As Image = RM.GetImage("TBSCHEDULES.PNG")
       Public TbZENTEVELClearinghouse As Image = RM.GetImage("TBCLEARINGHOUSE.PNG")

       ''' <summary>
       ''' These six fields have no initializer, so they are Nothing after construction, and nothing
       ''' in this class assigns them. Code that reads them must assign them first or check for
       ''' Nothing. GetIcon, for example, fails at New Bitmap if given one of them while it is still
       ''' Nothing.
       ''' </summary>
       Public Bm1500Form_Page1 As Image
       Public Bm1500Form_Page1Dev As Image

       Public Bm1500Form_Page1N As Image
       Public Bm1500Form_Page1NDev As Image

       Public BmUB04_Page1 As Image
       Public BmUB04_Page1Dev As Image

       ''' <summary>
       ''' Sort direction images, one for ascending and one for descending. Like the other fields,
       ''' they are requested once per Icons instance.
       ''' </summary>
       Public ImSortASC As Image = RM.GetImage("SORT_ASC_16x16_256.ICO")
       Public ImSortDESC As Image = RM.GetImage("SORT_DESC_16x16_256.ICO")

       ''' <summary>
       ''' Four PNG images whose file names are written in mixed case, unlike the upper-case names
       ''' used elsewhere in the class.
       ''' </summary>
       Public WebRefresh As Image = RM.GetImage("Refresh.png")
       Public WebClose As Image = RM.GetImage("Close.png")
       Public WebNext As Image = RM.GetImage("Next.png")
       Public WebPrevious As Image = RM.GetImage("Previous.png")

       ''' <summary>
       ''' Images of the buttons in bsBts.vb that have no pair above.
       ''' </summary>
       Public BtAppt_A As Image = RM.GetImage("BTAPPT_A_16x16_256.ICO")
       Public BtAttach_A As Image = RM.GetImage("BTATTACH_A_16x16_256.ICO")
       Public BtAudit_A As Image = RM.GetImage("BTAUDIT_A_16x16_256.ICO")
       Public BtAuth_A As Image = RM.GetImage("BTAUTH_A_16x16_256.ICO")
       Public BtBack_A As Image = RM.GetImage("BTBACK_A_16x16_256.ICO")
       Public BtCert_A As Image = RM.GetImage("BTCERT_A_16x16_256.ICO")
       Public BtClaimProcs_A As Image = RM.GetImage("BTCLAIMPROCS_A_16x16_256.ICO")
       Public BtComm_A As Image = RM.GetImage("BTCOMM_A_16x16_256.ICO")
       Public BtConnect_A As Image = RM.GetImage("BTCONNECT_A_16x16_256.ICO")
       Public BtDentalSum_A As Image = RM.GetImage("BTDENTALSUM_A_16x16_256.ICO")
       Public BtDepends_A As Image = RM.GetImage("BTDEPENDS_A_16x16_256.ICO")
       Public BtDispatch_A As Image = RM.GetImage("BTDISPATCH_A_16x16_256.ICO")
       Public BtDup_A As Image = RM.GetImage("BTDUP_A_16x16_256.ICO")
       Public BtFees_A As Image = RM.GetImage("BTFEES_A_16x16_256.ICO")
       Public BtForms_A As Image = RM.GetImage("BTFORMS_A_16x16_256.ICO")
       Public BtFwdNext_A As Image = RM.GetImage("BTFWDNEXT_A_16x16_256.ICO")
       Public BtFwd_A As Image = RM.GetImage("BTFWD_A_16x16_256.ICO")
       Public BtHelp_A As Image = RM.GetImage("BTHELP_A_16x16_256.ICO")
       Public BtHist_A As Image = RM.GetImage("BTHIST_A_16x16_256.ICO")
       Public BtLedger_A As Image = RM.GetImage("BTLEDGER_A_16x16_256.ICO")
       Public BtMisc_A As Image = RM.GetImage("BTMISC_A_16x16_256.ICO")
       ''' <summary>
       ''' Neither the field nor the file carries an _A suffix here, unlike its neighbours. Ebc_A
       ''' below likewise lacks the Bt prefix.
       ''' </summary>
       Public BtMsgAlerts As Image = RM.GetImage("BTMSGALERTS_16x16_256.ICO")
       Public BtMsg_A As Image = RM.GetImage("BTMSG_A_16x16_256.ICO")
       Public BtNotes_A As Image = RM.GetImage("BTNOTES_A_16x16_256.ICO")
       Public BtOK_A As Image = RM.GetImage("BTOK_A_16x16_256.ICO")
       Public BtPayPlan_A As Image = RM.GetImage("BTPAYPLAN_A_16x16_256.ICO")
       Public BtPayment_A As Image = RM.GetImage("BTPAYMENT_A_16x16_256.ICO")
       Public BtPayrec_A As Image = RM.GetImage("BTPAYREC_A_16x16_256.ICO")
       Public BtPostDistrib_A As Image = RM.GetImage("BTPOSTDISTRIB_A_16x16_256.ICO")
       Public BtPosting_A As Image = RM.GetImage("BTPOSTING_A_16x16_256.ICO")
       Public BtPreAuth_A As Image = RM.GetImage("BTPREAUTH_A_16x16_256.ICO")
       Public BtPrevious_A As Image = RM.GetImage("BTPREVIOUS_A_16x16_256.ICO")
       Public BtPrih_A As Image = RM.GetImage("BTPRIH_A_16x16_256.ICO")
       Public BtProcs_A As Image = RM.GetImage("BTPROCS_A_16x16_256.ICO")
       Public BtProv_A As Image = RM.GetImage("BTPROV_A_16x16_256.ICO")
       Public BtQuery_A As Image = RM.GetImage("BTQUERY_A_16x16_256.ICO")
       Public BtSignature_A As Image = RM.GetImage("BTSIGNATURE_A_16x16_256.ICO")
       Public Ebc_A As Image = RM.GetImage("EBC_A_16x16_256.ICO")

	''' <summary>
	''' Platform call into user32 that frees an icon handle. GetIcon calls it but ignores the
	''' Boolean it returns.
	''' </summary>
	Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

	''' <summary>
	''' Converts an Image to an Icon at the image's own size. The source image is neither changed
	''' nor disposed, and the caller owns the returned Icon. Passing Nothing fails at New Bitmap
	''' before any handle is created.
	''' </summary>
	Public Function GetIcon(ByVal oImage As Image) As Icon
		' Copying into a Bitmap gives GetHicon an object to work on whatever Image subtype was
		' passed in, for example a Metafile.
		Dim b As Bitmap = New Bitmap(oImage)
		' GetHicon creates a new unmanaged icon handle that GDI+ does not free. The handle stays
		' valid after the Bitmap is disposed, which is why b can be released on the next line
		' before the handle is used.
		Dim h As IntPtr = b.GetHicon
		b.Dispose()
		' The returned Icon owns a copy of the handle made above, which is then destroyed, and
		' every call returns a separate Icon object.
		Dim tmp As Icon = Icon.FromHandle(h)
		Dim ret As Icon = CType(tmp.Clone(), Icon)
		tmp.Dispose()
		' DestroyIcon is in user32, which only Windows has.
		If Environment.OSVersion.Platform = PlatformID.Win32NT Then DestroyIcon(h)
		' The Icons instance keeps no reference to ret, so Icons.Dispose will not release it. Each
		' caller must dispose the Icon it gets back.
		Return ret
	End Function

	''' <summary>
	''' Callers reach the protected overload only through this method, with disposing set to True.
	''' </summary>
	Public Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		' Calling SuppressFinalize after Dispose(True) follows the standard IDisposable pattern. A
		' finalizer added by a derived class then does not run again after an explicit Dispose.
		GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' Empty here, so Dispose releases none of the Image fields above. Being Overridable, it lets a
	''' derived class release resources when disposing is True.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
	End Sub

End Class
