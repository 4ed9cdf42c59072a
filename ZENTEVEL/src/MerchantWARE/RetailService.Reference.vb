' Defines the data types and callback plumbing for a retail card-payment web service client. Four
' XML-serializable status classes carry the results of ordinary, EBT and Level 2 transactions and
' of batches. Each operation pairs a completion delegate with an AsyncCompletedEventArgs subclass.
' When an asynchronous call finishes, that subclass's constructor receives the raw results array
' along with any error, the cancel flag and the caller's state. A handler then reads Result, which
' first rethrows a stored error or cancellation and only then casts the array's first element to
' the operation's status type. Handlers should therefore check Error or Cancelled before reading
' Result, or be ready to catch.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


Namespace MerchantWARE
    
    ''' <summary>
    ''' Signature for the ApplyTip completion callback. The subscriber gets the raising object as
    ''' sender and reads the outcome from ApplyTipCompletedEventArgs, whose Result yields a
    ''' RetailTransactionStatusInfo1 only after rethrowing any stored error.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub ApplyTipCompletedEventHandler(ByVal sender As Object, ByVal e As ApplyTipCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for IssueBatch. It is the only delegate here whose arguments expose a
    ''' RetailBatchStatusInfo1, with a count and a total, rather than the status of a single
    ''' transaction.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueBatchCompletedEventHandler(ByVal sender As Object, ByVal e As IssueBatchCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for IssueDebitSale. Its Result casts to RetailTransactionStatusInfo1, so
    ''' a debit sale reports through the same shape as the keyed and swiped sales, including the AVS
    ''' and CV fields.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueDebitSaleCompletedEventHandler(ByVal sender As Object, ByVal e As IssueDebitSaleCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for IssueEncryptedLevel2Sale. Its Result is a
    ''' RetailLevel2TransactionStatusInfo1, which adds CustomerCode, PurchaseOrderNumber and
    ''' TaxAmount to the ordinary transaction fields.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueEncryptedLevel2SaleCompletedEventHandler(ByVal sender As Object, ByVal e As IssueEncryptedLevel2SaleCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for IssueEncryptedPreAuth. Its status comes back as
    ''' RetailTransactionStatusInfo1, the same type used by the keyed and swiped pre-auth callbacks.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueEncryptedPreAuthCompletedEventHandler(ByVal sender As Object, ByVal e As IssueEncryptedPreAuthCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for IssueEncryptedRefund. The refund outcome is read as
    ''' RetailTransactionStatusInfo1 through IssueEncryptedRefundCompletedEventArgs.Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueEncryptedRefundCompletedEventHandler(ByVal sender As Object, ByVal e As IssueEncryptedRefundCompletedEventArgs)
    
    ''' <summary>
    ''' This is the handler for IssueSwipedSale completion. Its e.Result is a RetailTransactionStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueSwipedSaleCompletedEventHandler(ByVal sender As Object, ByVal e As IssueSwipedSaleCompletedEventArgs)
    
    ''' <summary>
    ''' This is the handler for IssueEncryptedSale completion. Its e.Result is a RetailTransactionStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueEncryptedSaleCompletedEventHandler(ByVal sender As Object, ByVal e As IssueEncryptedSaleCompletedEventArgs)
    
    ''' <summary>
    ''' This is the handler for IssueKeyedSale completion. Its e.Result is a RetailTransactionStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueKeyedSaleCompletedEventHandler(ByVal sender As Object, ByVal e As IssueKeyedSaleCompletedEventArgs)
    
    ''' <summary>
    ''' This is the handler for IssueSwipedRefund completion. Its e.Result is a RetailTransactionStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueSwipedRefundCompletedEventHandler(ByVal sender As Object, ByVal e As IssueSwipedRefundCompletedEventArgs)
    
    ''' <summary>
    ''' This is the handler for IssueKeyedRefund completion. Its e.Result is a RetailTransactionStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueKeyedRefundCompletedEventHandler(ByVal sender As Object, ByVal e As IssueKeyedRefundCompletedEventArgs)
    
    ''' <summary>
    ''' This is the handler for IssueVoid completion. Its e.Result is a RetailTransactionStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueVoidCompletedEventHandler(ByVal sender As Object, ByVal e As IssueVoidCompletedEventArgs)
    
    ''' <summary>
    ''' This is the handler for IssueKeyedForce completion. Its e.Result is a RetailTransactionStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueKeyedForceCompletedEventHandler(ByVal sender As Object, ByVal e As IssueKeyedForceCompletedEventArgs)
    
    ''' <summary>
    ''' This is the handler for IssueSwipedLevel2Sale completion. Its e.Result is a RetailLevel2TransactionStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueSwipedLevel2SaleCompletedEventHandler(ByVal sender As Object, ByVal e As IssueSwipedLevel2SaleCompletedEventArgs)
    
    ''' <summary>
    ''' This is the handler for IssueKeyedLevel2Sale completion. Its e.Result is a RetailLevel2TransactionStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueKeyedLevel2SaleCompletedEventHandler(ByVal sender As Object, ByVal e As IssueKeyedLevel2SaleCompletedEventArgs)
    
    ''' <summary>
    ''' This is the handler for IssueKeyedPreAuth completion. Its e.Result is a RetailTransactionStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueKeyedPreAuthCompletedEventHandler(ByVal sender As Object, ByVal e As IssueKeyedPreAuthCompletedEventArgs)
    
    ''' <summary>
    ''' This is the handler for IssueSwipedPreAuth completion. Its e.Result is a RetailTransactionStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueSwipedPreAuthCompletedEventHandler(ByVal sender As Object, ByVal e As IssueSwipedPreAuthCompletedEventArgs)
    
    ''' <summary>
    ''' This is the handler for IssuePostAuth completion. Its e.Result is a RetailTransactionStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssuePostAuthCompletedEventHandler(ByVal sender As Object, ByVal e As IssuePostAuthCompletedEventArgs)
    
    ''' <summary>
    ''' This is the handler for IssueKeyedEBTFoodStampSale completion. Its e.Result is a RetailEBTStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueKeyedEBTFoodStampSaleCompletedEventHandler(ByVal sender As Object, ByVal e As IssueKeyedEBTFoodStampSaleCompletedEventArgs)
    
    ''' <summary>
    ''' This is the handler for IssueSwipedEBTFoodStampSale completion. Its e.Result is a RetailEBTStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueSwipedEBTFoodStampSaleCompletedEventHandler(ByVal sender As Object, ByVal e As IssueSwipedEBTFoodStampSaleCompletedEventArgs)
    
    ''' <summary>
    ''' This is the handler for IssueKeyedEBTFoodStampRefund completion. Its e.Result is a RetailEBTStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueKeyedEBTFoodStampRefundCompletedEventHandler(ByVal sender As Object, ByVal e As IssueKeyedEBTFoodStampRefundCompletedEventArgs)
    
    ''' <summary>
    ''' This is the handler for IssueSwipedEBTFoodStampRefund completion. Its e.Result is a RetailEBTStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueSwipedEBTFoodStampRefundCompletedEventHandler(ByVal sender As Object, ByVal e As IssueSwipedEBTFoodStampRefundCompletedEventArgs)
    
    ''' <summary>
    ''' This is the handler for IssueKeyedEBTCashBenefitSale completion. Its e.Result is a RetailEBTStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueKeyedEBTCashBenefitSaleCompletedEventHandler(ByVal sender As Object, ByVal e As IssueKeyedEBTCashBenefitSaleCompletedEventArgs)
    
    ''' <summary>
    ''' This is the handler for IssueSwipedEBTCashBenefitSale completion. Its e.Result is a RetailEBTStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueSwipedEBTCashBenefitSaleCompletedEventHandler(ByVal sender As Object, ByVal e As IssueSwipedEBTCashBenefitSaleCompletedEventArgs)
    
    ''' <summary>
    ''' This is the handler for IssueKeyedEBTBalanceCheck completion. Its e.Result is a RetailEBTStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueKeyedEBTBalanceCheckCompletedEventHandler(ByVal sender As Object, ByVal e As IssueKeyedEBTBalanceCheckCompletedEventArgs)
    
    ''' <summary>
    ''' This is the handler for IssueSwipedEBTBalanceCheck completion. Its e.Result is a RetailEBTStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub IssueSwipedEBTBalanceCheckCompletedEventHandler(ByVal sender As Object, ByVal e As IssueSwipedEBTBalanceCheckCompletedEventArgs)
    
    '''<summary>
    '''RetailTransactionStatusInfo contains information about the status of a Retail transaction.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail")>  _
    Public Class RetailTransactionStatusInfo1
        
        ''' <summary>
        ''' Every property in this class is a bare get/set over its backing field, with no
        ''' validation or conversion. The object therefore holds exactly what the XML serializer
        ''' read. A string element missing from the response stays Nothing and a missing integer
        ''' element stays 0. The public setters are what let XmlSerializer populate the object
        ''' during deserialization.
        ''' </summary>
        Private referenceIDField As String
        
        Private orderNumberField As String
        
        ''' <summary>
        ''' TXDate is a string, not a DateTime, so its format is whatever the response carried;
        ''' nothing here parses or normalizes it.
        ''' </summary>
        Private tXDateField As String
        
        Private approvalStatusField As String
        
        Private authCodeField As String
        
        Private cardHolderField As String
        
        ''' <summary>
        ''' Amount is also kept as text exactly as received. Callers that compare or add amounts
        ''' must parse the text themselves and deal with empty values and culture.
        ''' </summary>
        Private amountField As String
        
        ''' <summary>
        ''' Type, CardType and POSEntryType are raw integer codes with no enumeration attached. An
        ''' absent element reads as 0, which cannot be told apart from an explicit 0.
        ''' </summary>
        Private typeField As Integer
        
        Private cardNumberField As String
        
        Private cardTypeField As Integer
        
        ''' <summary>
        ''' AVSResponse and CVResponse appear here and in the Level 2 status, but
        ''' RetailEBTStatusInfo1 has neither.
        ''' </summary>
        Private aVSResponseField As String
        
        Private cVResponseField As String
        
        Private pOSEntryTypeField As Integer
        
        ''' <summary>
        ''' ReferenceID, TXDate and AuthCode are the only properties present in all four status
        ''' classes. They are the fields to rely on when one routine must handle results of every
        ''' kind.
        ''' </summary>
        Public Property ReferenceID() As String
            Get
                Return Me.referenceIDField
            End Get
            Set
                Me.referenceIDField = value
            End Set
        End Property
        
        Public Property OrderNumber() As String
            Get
                Return Me.orderNumberField
            End Get
            Set
                Me.orderNumberField = value
            End Set
        End Property
        
        Public Property TXDate() As String
            Get
                Return Me.tXDateField
            End Get
            Set
                Me.tXDateField = value
            End Set
        End Property
        
        Public Property ApprovalStatus() As String
            Get
                Return Me.approvalStatusField
            End Get
            Set
                Me.approvalStatusField = value
            End Set
        End Property
        
        Public Property AuthCode() As String
            Get
                Return Me.authCodeField
            End Get
            Set
                Me.authCodeField = value
            End Set
        End Property
        
        Public Property CardHolder() As String
            Get
                Return Me.cardHolderField
            End Get
            Set
                Me.cardHolderField = value
            End Set
        End Property
        
        Public Property Amount() As String
            Get
                Return Me.amountField
            End Get
            Set
                Me.amountField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Type has no relation to the CLR type of the object. It simply exposes the integer in
        ''' typeField.
        ''' </summary>
        Public Property Type() As Integer
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        Public Property CardNumber() As String
            Get
                Return Me.cardNumberField
            End Get
            Set
                Me.cardNumberField = value
            End Set
        End Property
        
        Public Property CardType() As Integer
            Get
                Return Me.cardTypeField
            End Get
            Set
                Me.cardTypeField = value
            End Set
        End Property
        
        Public Property AVSResponse() As String
            Get
                Return Me.aVSResponseField
            End Get
            Set
                Me.aVSResponseField = value
            End Set
        End Property
        
        Public Property CVResponse() As String
            Get
                Return Me.cVResponseField
            End Get
            Set
                Me.cVResponseField = value
            End Set
        End Property
        
        ''' <summary>
        ''' POSEntryType is the last member, so the order of elements here matches the field order
        ''' above.
        ''' </summary>
        Public Property POSEntryType() As Integer
            Get
                Return Me.pOSEntryTypeField
            End Get
            Set
                Me.pOSEntryTypeField = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''RetailEBTStatusInfo contains information about the status of a Retail EBT transaction.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail")>  _
    Public Class RetailEBTStatusInfo1
        
        ''' <summary>
        ''' RetailEBTStatusInfo1 mirrors RetailTransactionStatusInfo1 field for field, except that
        ''' AVSResponse and CVResponse are gone and EBTBasisType and EBTBalance are added. The two
        ''' classes share no base type, so code that handles both must branch or copy values member
        ''' by member.
        ''' </summary>
        Private referenceIDField As String
        
        Private orderNumberField As String
        
        Private tXDateField As String
        
        Private approvalStatusField As String
        
        Private authCodeField As String
        
        Private cardHolderField As String
        
        Private amountField As String
        
        Private typeField As Integer
        
        Private cardNumberField As String
        
        Private cardTypeField As Integer
        
        Private pOSEntryTypeField As Integer
        
        ''' <summary>
        ''' EBTBasisType is another raw integer code and defaults to 0 when the response omits it.
        ''' </summary>
        Private eBTBasisTypeField As Integer
        
        ''' <summary>
        ''' EBTBalance is text like Amount; no numeric conversion or check against Amount happens
        ''' here.
        ''' </summary>
        Private eBTBalanceField As String
        
        Public Property ReferenceID() As String
            Get
                Return Me.referenceIDField
            End Get
            Set
                Me.referenceIDField = value
            End Set
        End Property
        
        Public Property OrderNumber() As String
            Get
                Return Me.orderNumberField
            End Get
            Set
                Me.orderNumberField = value
            End Set
        End Property
        
        Public Property TXDate() As String
            Get
                Return Me.tXDateField
            End Get
            Set
                Me.tXDateField = value
            End Set
        End Property
        
        Public Property ApprovalStatus() As String
            Get
                Return Me.approvalStatusField
            End Get
            Set
                Me.approvalStatusField = value
            End Set
        End Property
        
        Public Property AuthCode() As String
            Get
                Return Me.authCodeField
            End Get
            Set
                Me.authCodeField = value
            End Set
        End Property
        
        Public Property CardHolder() As String
            Get
                Return Me.cardHolderField
            End Get
            Set
                Me.cardHolderField = value
            End Set
        End Property
        
        Public Property Amount() As String
            Get
                Return Me.amountField
            End Get
            Set
                Me.amountField = value
            End Set
        End Property
        
        Public Property Type() As Integer
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        Public Property CardNumber() As String
            Get
                Return Me.cardNumberField
            End Get
            Set
                Me.cardNumberField = value
            End Set
        End Property
        
        Public Property CardType() As Integer
            Get
                Return Me.cardTypeField
            End Get
            Set
                Me.cardTypeField = value
            End Set
        End Property
        
        Public Property POSEntryType() As Integer
            Get
                Return Me.pOSEntryTypeField
            End Get
            Set
                Me.pOSEntryTypeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Like the other integer properties, EBTBasisType accepts any Integer; no range check
        ''' guards the setter.
        ''' </summary>
        Public Property EBTBasisType() As Integer
            Get
                Return Me.eBTBasisTypeField
            End Get
            Set
                Me.eBTBasisTypeField = value
            End Set
        End Property
        
        Public Property EBTBalance() As String
            Get
                Return Me.eBTBalanceField
            End Get
            Set
                Me.eBTBalanceField = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''RetailLevel2TransactionStatusInfo contains information about the status of a Retail Level 2 transaction.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail")>  _
    Public Class RetailLevel2TransactionStatusInfo1
        
        ''' <summary>
        ''' RetailLevel2TransactionStatusInfo1 carries every field of RetailTransactionStatusInfo1
        ''' in the same order, then three more. It inherits nothing from that class, so a Level 2
        ''' result cannot be passed where a RetailTransactionStatusInfo1 is expected without a
        ''' member-by-member copy.
        ''' </summary>
        Private referenceIDField As String
        
        Private orderNumberField As String
        
        Private tXDateField As String
        
        Private approvalStatusField As String
        
        Private authCodeField As String
        
        Private cardHolderField As String
        
        Private amountField As String
        
        Private typeField As Integer
        
        Private cardNumberField As String
        
        Private cardTypeField As Integer
        
        Private aVSResponseField As String
        
        Private cVResponseField As String
        
        Private pOSEntryTypeField As Integer
        
        ''' <summary>
        ''' CustomerCode and PurchaseOrderNumber are the extra Level 2 identifiers and are stored
        ''' unchanged as strings.
        ''' </summary>
        Private customerCodeField As String
        
        Private purchaseOrderNumberField As String
        
        ''' <summary>
        ''' TaxAmount is a string like Amount, so any arithmetic between them needs explicit parsing
        ''' by the caller.
        ''' </summary>
        Private taxAmountField As String
        
        Public Property ReferenceID() As String
            Get
                Return Me.referenceIDField
            End Get
            Set
                Me.referenceIDField = value
            End Set
        End Property
        
        Public Property OrderNumber() As String
            Get
                Return Me.orderNumberField
            End Get
            Set
                Me.orderNumberField = value
            End Set
        End Property
        
        Public Property TXDate() As String
            Get
                Return Me.tXDateField
            End Get
            Set
                Me.tXDateField = value
            End Set
        End Property
        
        Public Property ApprovalStatus() As String
            Get
                Return Me.approvalStatusField
            End Get
            Set
                Me.approvalStatusField = value
            End Set
        End Property
        
        Public Property AuthCode() As String
            Get
                Return Me.authCodeField
            End Get
            Set
                Me.authCodeField = value
            End Set
        End Property
        
        Public Property CardHolder() As String
            Get
                Return Me.cardHolderField
            End Get
            Set
                Me.cardHolderField = value
            End Set
        End Property
        
        Public Property Amount() As String
            Get
                Return Me.amountField
            End Get
            Set
                Me.amountField = value
            End Set
        End Property
        
        Public Property Type() As Integer
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        Public Property CardNumber() As String
            Get
                Return Me.cardNumberField
            End Get
            Set
                Me.cardNumberField = value
            End Set
        End Property
        
        Public Property CardType() As Integer
            Get
                Return Me.cardTypeField
            End Get
            Set
                Me.cardTypeField = value
            End Set
        End Property
        
        Public Property AVSResponse() As String
            Get
                Return Me.aVSResponseField
            End Get
            Set
                Me.aVSResponseField = value
            End Set
        End Property
        
        Public Property CVResponse() As String
            Get
                Return Me.cVResponseField
            End Get
            Set
                Me.cVResponseField = value
            End Set
        End Property
        
        Public Property POSEntryType() As Integer
            Get
                Return Me.pOSEntryTypeField
            End Get
            Set
                Me.pOSEntryTypeField = value
            End Set
        End Property
        
        Public Property CustomerCode() As String
            Get
                Return Me.customerCodeField
            End Get
            Set
                Me.customerCodeField = value
            End Set
        End Property
        
        Public Property PurchaseOrderNumber() As String
            Get
                Return Me.purchaseOrderNumberField
            End Get
            Set
                Me.purchaseOrderNumberField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Setting TaxAmount stores the text only; it is not checked against Amount.
        ''' </summary>
        Public Property TaxAmount() As String
            Get
                Return Me.taxAmountField
            End Get
            Set
                Me.taxAmountField = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''RetailBatchStatusInfo contains information about the status of a Retail batch.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail")>  _
    Public Class RetailBatchStatusInfo1
        
        ''' <summary>
        ''' RetailBatchStatusInfo1 describes a batch rather than a single card transaction. It has
        ''' no card, order or per-transaction amount fields, only a batch status, a transaction
        ''' count and a batch total.
        ''' </summary>
        Private referenceIDField As String
        
        Private tXDateField As String
        
        ''' <summary>
        ''' BatchStatus takes the place that ApprovalStatus holds in the transaction classes and is
        ''' likewise free text.
        ''' </summary>
        Private batchStatusField As String
        
        Private authCodeField As String
        
        ''' <summary>
        ''' TXCount is the only numeric field in this class. Because it is an Integer it reads 0
        ''' when the element is absent, while BatchAmount stays Nothing in that case.
        ''' </summary>
        Private tXCountField As Integer
        
        Private batchAmountField As String
        
        Public Property ReferenceID() As String
            Get
                Return Me.referenceIDField
            End Get
            Set
                Me.referenceIDField = value
            End Set
        End Property
        
        Public Property TXDate() As String
            Get
                Return Me.tXDateField
            End Get
            Set
                Me.tXDateField = value
            End Set
        End Property
        
        Public Property BatchStatus() As String
            Get
                Return Me.batchStatusField
            End Get
            Set
                Me.batchStatusField = value
            End Set
        End Property
        
        Public Property AuthCode() As String
            Get
                Return Me.authCodeField
            End Get
            Set
                Me.authCodeField = value
            End Set
        End Property
        
        Public Property TXCount() As Integer
            Get
                Return Me.tXCountField
            End Get
            Set
                Me.tXCountField = value
            End Set
        End Property
        
        Public Property BatchAmount() As String
            Get
                Return Me.batchAmountField
            End Get
            Set
                Me.batchAmountField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps the outcome of one asynchronous ApplyTip call. The base AsyncCompletedEventArgs stores
    ''' the error, the cancel flag and the user state. This class adds only the raw results array
    ''' and a typed view of its first element. Every event-args class below repeats this layout with
    ''' its own status type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ApplyTipCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw return values of the web method, boxed as Object. Only index 0 is read, and it is
        ''' expected to hold a RetailTransactionStatusInfo1.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The constructor is Friend, so only code in this assembly can build these arguments. The
        ''' array reference is kept as passed in.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Hands exception, cancelled and userState to AsyncCompletedEventArgs. The base class
            ' exposes them as Error, Cancelled and UserState and consults the first two in
            ' RaiseExceptionIfNecessary.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailTransactionStatusInfo1
            Get
                ' Throws before the cast if the call failed or was cancelled. A non-null Error is
                ' checked first and surfaces as a TargetInvocationException wrapping it; otherwise
                ' Cancelled raises an InvalidOperationException. A handler thus gets no status
                ' object from a failed or cancelled call.
                Me.RaiseExceptionIfNecessary
                ' Casts element 0. A Nothing element yields Nothing and an element of another type
                ' throws InvalidCastException. A Nothing or empty array throws when indexed.
                Return CType(Me.results(0),RetailTransactionStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for IssueBatch completion. The layout matches ApplyTipCompletedEventArgs, but
    ''' Result casts to RetailBatchStatusInfo1, so results(0) must hold a batch status or reading
    ''' Result throws InvalidCastException.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueBatchCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailBatchStatusInfo1
            Get
                ' For a batch call, this is the point where failure or cancellation turns into an
                ' exception. Checking Error and Cancelled first avoids a try block in the handler.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),RetailBatchStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Carries the outcome of an asynchronous debit sale. The userState given at construction comes
    ''' back as UserState, which lets a handler tell overlapping calls apart.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueDebitSaleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailTransactionStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' The debit result casts to RetailTransactionStatusInfo1, the same target as
                ' ApplyTip, so handlers for the two can share code that reads the status fields.
                Return CType(Me.results(0),RetailTransactionStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for an encrypted Level 2 sale. Unlike the plain encrypted sale, Result here must
    ''' hold a RetailLevel2TransactionStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueEncryptedLevel2SaleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailLevel2TransactionStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' If results(0) held a plain RetailTransactionStatusInfo1, this cast would throw,
                ' because the two status classes are unrelated types.
                Return CType(Me.results(0),RetailLevel2TransactionStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for an encrypted pre-authorization. Reading Error, Cancelled or UserState never
    ''' triggers the rethrow; only Result does.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueEncryptedPreAuthCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailTransactionStatusInfo1
            Get
                ' Each read of Result repeats this check and the cast below, because nothing is
                ' cached between reads.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),RetailTransactionStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for an encrypted refund. The status shape is the same RetailTransactionStatusInfo1
    ''' used for sales.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueEncryptedRefundCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailTransactionStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' The refund status object comes straight from the results array, so two reads of
                ' Result return the same instance.
                Return CType(Me.results(0),RetailTransactionStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for a keyed EBT food stamp sale. Result yields RetailEBTStatusInfo1, which lacks
    ''' the AVS and CV fields of card sales.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueKeyedEBTFoodStampSaleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailEBTStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' Casting to RetailEBTStatusInfo1 means code written for
                ' RetailTransactionStatusInfo1 cannot read this result directly.
                Return CType(Me.results(0),RetailEBTStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for a swiped EBT cash benefit sale. The structure matches the other EBT event
    ''' args: stored results array, Friend constructor and a checked, typed Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueSwipedEBTCashBenefitSaleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailEBTStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' Element 0 must be a RetailEBTStatusInfo1. Any other type in that slot fails here
                ' with InvalidCastException, after the error and cancel checks have passed.
                Return CType(Me.results(0),RetailEBTStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for a swiped sale. The results array may hold more than one element, but only
    ''' element 0 is exposed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueSwipedSaleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailTransactionStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the swiped sale status as RetailTransactionStatusInfo1. Its Type,
                ' CardType and POSEntryType are unconverted integer codes.
                Return CType(Me.results(0),RetailTransactionStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for an encrypted sale. Result is typed as RetailTransactionStatusInfo1, not the
    ''' Level 2 status used by IssueEncryptedLevel2Sale.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueEncryptedSaleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailTransactionStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' The encrypted sale result casts to the ordinary transaction status.
                Return CType(Me.results(0),RetailTransactionStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for a keyed sale. The constructor stores what it is given without checking, so a
    ''' mismatched results array only shows up when Result is read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueKeyedSaleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailTransactionStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' Keyed and swiped sales cast to the same status type, so one handler body can
                ' serve both delegates.
                Return CType(Me.results(0),RetailTransactionStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for a swiped refund. The cancel flag passed to the constructor makes Result throw
    ''' InvalidOperationException unless an error is also present, in which case the error wins.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueSwipedRefundCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailTransactionStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' The refund status shares the RetailTransactionStatusInfo1 shape, so Amount
                ' arrives as text here too.
                Return CType(Me.results(0),RetailTransactionStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for a keyed refund. Result has no setter, so a handler cannot replace the status
    ''' it reports.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueKeyedRefundCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailTransactionStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' This casts results(0) to RetailTransactionStatusInfo1, the same type as the
                ' swiped refund.
                Return CType(Me.results(0),RetailTransactionStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for a void. A void reports through the ordinary transaction status rather than a
    ''' dedicated type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueVoidCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailTransactionStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the void status. ReferenceID is available here as in every other status
                ' class.
                Return CType(Me.results(0),RetailTransactionStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for a keyed force. These follow the same rethrow-then-cast sequence as the sale
    ''' arguments.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueKeyedForceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailTransactionStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' The forced transaction is reported as RetailTransactionStatusInfo1.
                Return CType(Me.results(0),RetailTransactionStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for a swiped Level 2 sale. Result is typed as the Level 2 status, as for the keyed
    ''' and encrypted Level 2 sales.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueSwipedLevel2SaleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailLevel2TransactionStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' Casting to RetailLevel2TransactionStatusInfo1 gives access to CustomerCode,
                ' PurchaseOrderNumber and TaxAmount, which the plain status lacks.
                Return CType(Me.results(0),RetailLevel2TransactionStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for a keyed Level 2 sale; the layout is identical to the swiped Level 2 arguments.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueKeyedLevel2SaleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailLevel2TransactionStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' The keyed Level 2 result has the same Level 2 cast and the same failure if
                ' element 0 is of another type.
                Return CType(Me.results(0),RetailLevel2TransactionStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for a keyed pre-authorization. The stored results array is private, so Result is
    ''' the only way to read it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueKeyedPreAuthCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailTransactionStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' The keyed pre-auth result casts to RetailTransactionStatusInfo1, matching the
                ' swiped and encrypted pre-auth arguments.
                Return CType(Me.results(0),RetailTransactionStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for a swiped pre-authorization. The exception passed in is kept by the base class
    ''' and rethrown wrapped on each read of Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueSwipedPreAuthCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailTransactionStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' The swiped pre-auth status is read from index 0 like every other operation's.
                Return CType(Me.results(0),RetailTransactionStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for a post-authorization. The status type is the same RetailTransactionStatusInfo1
    ''' used by the pre-auth arguments.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssuePostAuthCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailTransactionStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the post-auth status, with AuthCode, ApprovalStatus and the other fields
                ' as strings.
                Return CType(Me.results(0),RetailTransactionStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for a swiped EBT food stamp sale; Result is typed as RetailEBTStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueSwipedEBTFoodStampSaleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailEBTStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' A swiped food stamp sale casts to the same EBT status as the keyed one.
                Return CType(Me.results(0),RetailEBTStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for a keyed EBT food stamp refund. EBT refunds, like EBT sales, report through
    ''' RetailEBTStatusInfo1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueKeyedEBTFoodStampRefundCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailEBTStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' The keyed EBT refund result goes through the same checked cast to the EBT
                ' status.
                Return CType(Me.results(0),RetailEBTStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for a swiped EBT food stamp refund, built the same way as the keyed variant.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueSwipedEBTFoodStampRefundCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailEBTStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' The swiped EBT refund is returned as RetailEBTStatusInfo1, with EBTBasisType and
                ' EBTBalance alongside the common fields.
                Return CType(Me.results(0),RetailEBTStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for a keyed EBT cash benefit sale, mirroring the swiped cash benefit arguments.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueKeyedEBTCashBenefitSaleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailEBTStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' The keyed cash benefit result casts to the EBT status type.
                Return CType(Me.results(0),RetailEBTStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for a keyed EBT balance check. It shares the EBT status shape with the EBT sales
    ''' and refunds.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueKeyedEBTBalanceCheckCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailEBTStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' The keyed balance check result is read from element 0 and cast to
                ' RetailEBTStatusInfo1.
                Return CType(Me.results(0),RetailEBTStatusInfo1)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for a swiped EBT balance check, matching the keyed balance check arguments.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueSwipedEBTBalanceCheckCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RetailEBTStatusInfo1
            Get
                Me.RaiseExceptionIfNecessary
                ' The swiped balance check result goes through the same error and cancel rethrow,
                ' then the cast to RetailEBTStatusInfo1.
                Return CType(Me.results(0),RetailEBTStatusInfo1)
            End Get
        End Property
    End Class
    
End Namespace
