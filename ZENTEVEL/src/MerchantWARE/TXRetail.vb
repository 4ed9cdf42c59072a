Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace MerchantWARE
    
    ''' <summary>
    ''' This is the proxy for the retail transaction service. Name, site id and key are sent with
    ''' every call, and the instance keeps no login state between calls. Amounts, dates, flags and
    ''' card data are all sent as text exactly as given, with no parsing, rounding or checking on
    ''' this side. Each operation has a blocking method, two Async overloads, and a private callback
    ''' that raises its Completed event.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="TXRetailSoap", [Namespace]:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail")>  _
    Public Class TXRetail
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each operation has one cached callback like this one. It stays Nothing until the first
        ''' Async call of that operation (see IssueSwipedSaleAsync).
        ''' </summary>
        Private IssueSwipedSaleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion delegate for IssueEncryptedSaleAsync. It is filled on the first
        ''' asynchronous encrypted sale and reused after that, so later calls create no new
        ''' delegate.
        ''' </summary>
        Private IssueEncryptedSaleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Holds the delegate that IssueKeyedSaleAsync passes to InvokeAsync. It targets
        ''' OnIssueKeyedSaleOperationCompleted and stays Nothing until the first asynchronous keyed
        ''' sale on this instance.
        ''' </summary>
        Private IssueKeyedSaleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for IssueSwipedRefundAsync, created lazily there. Refunds keep their
        ''' own field, so a swiped refund reports through its own event and not through the swiped
        ''' sale's.
        ''' </summary>
        Private IssueSwipedRefundOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate cache for IssueEncryptedRefundAsync. Once set, it points at
        ''' OnIssueEncryptedRefundOperationCompleted for the life of the instance.
        ''' </summary>
        Private IssueEncryptedRefundOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate cache for IssueKeyedRefundAsync. It is Nothing until that method runs for the
        ''' first time on this instance.
        ''' </summary>
        Private IssueKeyedRefundOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for IssueVoidAsync. The field belongs to the instance, so two
        ''' TXRetail objects each build their own delegate on first use.
        ''' </summary>
        Private IssueVoidOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for IssueBatchAsync. Its target raises IssueBatchCompleted, the only
        ''' event here that belongs to the call returning a batch status.
        ''' </summary>
        Private IssueBatchOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate cache for IssueKeyedForceAsync. It is set on first use and then passed
        ''' unchanged to every later InvokeAsync of that operation.
        ''' </summary>
        Private IssueKeyedForceOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for IssueSwipedLevel2SaleAsync. Its target raises the event for an
        ''' operation whose blocking form returns the Level2 status type, not the plain transaction
        ''' status.
        ''' </summary>
        Private IssueSwipedLevel2SaleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate cache for IssueEncryptedLevel2SaleAsync, created there on the first call.
        ''' </summary>
        Private IssueEncryptedLevel2SaleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate cache for IssueKeyedLevel2SaleAsync, created there on the first call and bound
        ''' to this instance.
        ''' </summary>
        Private IssueKeyedLevel2SaleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for ApplyTipAsync. It stays Nothing until a tip is first applied
        ''' asynchronously.
        ''' </summary>
        Private ApplyTipOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for IssueDebitSaleAsync. Once set, it points at
        ''' OnIssueDebitSaleOperationCompleted.
        ''' </summary>
        Private IssueDebitSaleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate cache for IssueKeyedPreAuthAsync. It is kept apart from the keyed sale's field
        ''' even though both operations take the same arguments, so their completions reach
        ''' different events.
        ''' </summary>
        Private IssueKeyedPreAuthOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate cache for IssueSwipedPreAuthAsync. It is kept apart from the swiped sale's
        ''' delegate for the same reason as the keyed pair above.
        ''' </summary>
        Private IssueSwipedPreAuthOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate cache for IssueEncryptedPreAuthAsync, set lazily there and separate from the
        ''' encrypted sale's cache.
        ''' </summary>
        Private IssueEncryptedPreAuthOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for IssuePostAuthAsync, created on the first asynchronous
        ''' post-authorisation call.
        ''' </summary>
        Private IssuePostAuthOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate cache for IssueKeyedEBTFoodStampSaleAsync. Its target raises the event for an
        ''' operation whose blocking form returns an EBT status.
        ''' </summary>
        Private IssueKeyedEBTFoodStampSaleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate cache for IssueSwipedEBTFoodStampSaleAsync, built on first use.
        ''' </summary>
        Private IssueSwipedEBTFoodStampSaleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for IssueKeyedEBTFoodStampRefundAsync. It is Nothing until that
        ''' method first runs.
        ''' </summary>
        Private IssueKeyedEBTFoodStampRefundOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for IssueSwipedEBTFoodStampRefundAsync, built on first use and bound
        ''' to this instance.
        ''' </summary>
        Private IssueSwipedEBTFoodStampRefundOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate cache for IssueKeyedEBTCashBenefitSaleAsync. Once set, it points at
        ''' OnIssueKeyedEBTCashBenefitSaleOperationCompleted.
        ''' </summary>
        Private IssueKeyedEBTCashBenefitSaleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate cache for IssueSwipedEBTCashBenefitSaleAsync, created lazily there.
        ''' </summary>
        Private IssueSwipedEBTCashBenefitSaleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for IssueKeyedEBTBalanceCheckAsync. It stays Nothing until the first
        ''' asynchronous keyed balance check.
        ''' </summary>
        Private IssueKeyedEBTBalanceCheckOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for IssueSwipedEBTBalanceCheckAsync. Like every other cache above,
        ''' it is created on first use by its own Async method.
        ''' </summary>
        Private IssueSwipedEBTBalanceCheckOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' This flag is false only while the default-credential setting is the one the constructor
        ''' picked for a local address. It becomes true when anything assigns UseDefaultCredentials
        ''' through this class, or when the constructor finds a non-local address. Nothing sets it
        ''' back to false after construction.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            ' MyBase.New sets up the base protocol object, with UseDefaultCredentials at its
            ' default of false, before any line below reads or writes Url or the flag. As a
            ' Boolean field, useDefaultCredentialsSetExplicitly also starts as false, so the
            ' setter's test in the next line sees no explicit choice yet.
            MyBase.New
            ' The address is read once from application settings. Changing the setting later does
            ' not affect an instance that already exists. This assignment goes through the
            ' shadowing setter while MyBase.Url is still Nothing, so that setter changes no
            ' credentials here. It must run before the check below, because the check reads
            ' Me.Url.
            Me.Url = My.MySettings.Default.ZENTEVEL_Office_MerchantWARE_TXRetail
            ' Only the settings address decides this branch. For example, localhost on port 8080
            ' takes the first branch, which ends with credentials on and the flag false. An
            ' address on a remote host takes the Else branch, which ends with credentials off and
            ' the flag true. If the setting holds text that New Uri cannot parse, construction
            ' fails instead of producing a proxy.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This is reached only for localhost on port 1024 or above. From then on, the
                ' current Windows user's credentials go with every request.
                Me.UseDefaultCredentials = true
                ' This must come after the line above. Setting UseDefaultCredentials through the
                ' shadowing property marks the value as explicit, and resetting the flag here
                ' records that the constructor made the choice, not the caller. Without this
                ' reset, a later move of Url to a remote host would keep sending the current
                ' Windows user's credentials.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local address at start-up is treated as if the caller had chosen the
                ' credentials. As a result, the Url setter never switches them for this instance,
                ' and they stay at the base default of off unless set explicitly.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows hides the base member; it does not override it. The credential logic in this
        ''' setter runs only when the property is reached through a TXRetail-typed reference. Code
        ''' that holds the proxy as SoapHttpClientProtocol or WebClientProtocol sets the base Url
        ''' directly and skips the logic.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' Reads come straight from the base, so TXRetail-typed and base-typed references
                ' see the same address. Only assignments behave differently between them.
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are dropped only when all three tests hold: the current
                ' address counts as local by IsLocalFileSystemWebService, the constructor rather
                ' than a caller turned them on, and the new address does not count as local. For
                ' example, an instance built for localhost on port 8080 and then pointed at a
                ' remote host stops sending the Windows identity, but a caller's own earlier
                ' choice is kept. Moving from a remote address to a local one never turns them on.
                ' The tests read MyBase.Url before it is overwritten, so the assignment below must
                ' stay last.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes MyBase directly so the change is not recorded as an explicit
                    ' choice. Going through Me.UseDefaultCredentials would set the flag and block
                    ' any later reset by this setter.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The address changes in every case; the test above only decides whether the
                ' credentials change with it. Moving between two remote hosts, for example,
                ' changes the address and leaves the credentials as they were.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Like Url, this is Shadows. An assignment through a base-typed reference changes the
        ''' value without setting useDefaultCredentialsSetExplicitly, so the Url setter may still
        ''' switch it off later.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' The flag has no effect on reading. This returns whatever the base holds now,
                ' including a value set through a base-typed reference.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' The new value takes effect on the base object straight away. If true is set
                ' while the proxy points at a remote host, every later request carries the current
                ' Windows identity to that host, and the Url setter will not turn it off.
                MyBase.UseDefaultCredentials = value
                ' Any assignment counts as an explicit choice, even one that repeats the current
                ' value. After that, the Url setter never changes credentials for this instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event IssueSwipedSaleCompleted As IssueSwipedSaleCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueEncryptedSaleCompleted As IssueEncryptedSaleCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueKeyedSaleCompleted As IssueKeyedSaleCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueSwipedRefundCompleted As IssueSwipedRefundCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueEncryptedRefundCompleted As IssueEncryptedRefundCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueKeyedRefundCompleted As IssueKeyedRefundCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueVoidCompleted As IssueVoidCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueBatchCompleted As IssueBatchCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueKeyedForceCompleted As IssueKeyedForceCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueSwipedLevel2SaleCompleted As IssueSwipedLevel2SaleCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueEncryptedLevel2SaleCompleted As IssueEncryptedLevel2SaleCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueKeyedLevel2SaleCompleted As IssueKeyedLevel2SaleCompletedEventHandler
        
        '''<remarks/>
        Public Event ApplyTipCompleted As ApplyTipCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueDebitSaleCompleted As IssueDebitSaleCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueKeyedPreAuthCompleted As IssueKeyedPreAuthCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueSwipedPreAuthCompleted As IssueSwipedPreAuthCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueEncryptedPreAuthCompleted As IssueEncryptedPreAuthCompletedEventHandler
        
        '''<remarks/>
        Public Event IssuePostAuthCompleted As IssuePostAuthCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueKeyedEBTFoodStampSaleCompleted As IssueKeyedEBTFoodStampSaleCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueSwipedEBTFoodStampSaleCompleted As IssueSwipedEBTFoodStampSaleCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueKeyedEBTFoodStampRefundCompleted As IssueKeyedEBTFoodStampRefundCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueSwipedEBTFoodStampRefundCompleted As IssueSwipedEBTFoodStampRefundCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueKeyedEBTCashBenefitSaleCompleted As IssueKeyedEBTCashBenefitSaleCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueSwipedEBTCashBenefitSaleCompleted As IssueSwipedEBTCashBenefitSaleCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueKeyedEBTBalanceCheckCompleted As IssueKeyedEBTBalanceCheckCompletedEventHandler
        
        '''<remarks/>
        Public Event IssueSwipedEBTBalanceCheckCompleted As IssueSwipedEBTBalanceCheckCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueSwiped"& _ 
            "Sale", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueSwipedSale(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal strAllowDuplicates As String) As RetailTransactionStatusInfo1
            ' Invoke looks up the SOAP details by the name of a method on this class, so this
            ' string must match the method's own name. The array must list the arguments in the
            ' order of the method's parameters, since each value is written under the element
            ' named after the parameter in the same position. If the order is wrong, values go out
            ' under the wrong names with no error raised, because every argument is a string.
            ' Renaming a parameter renames its element in the request. The call blocks until the
            ' reply arrives or the request fails, so calling it on the UI thread freezes the form
            ' for that time.
            Dim results() As Object = Me.Invoke("IssueSwipedSale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, strAllowDuplicates})
            ' Element 0 of the results is the return value. A SOAP fault surfaces as a
            ' SoapException from Invoke and never reaches this line.
            Return CType(results(0),RetailTransactionStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueSwipedSaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal strAllowDuplicates As String)
            ' This overload passes Nothing as userState. Completion events for overlapping calls
            ' of this kind therefore cannot be matched to their requests by UserState.
            Me.IssueSwipedSaleAsync(strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, strAllowDuplicates, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueSwipedSaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal strAllowDuplicates As String, ByVal userState As Object)
            ' The callback delegate is created on first use and kept in the field, so every
            ' asynchronous call of this kind reuses it. The check takes no lock. Two threads
            ' making the first call together may each create a delegate, and both point at the
            ' same handler.
            If (Me.IssueSwipedSaleOperationCompleted Is Nothing) Then
                ' AddressOf Me binds the delegate to this instance. The completion therefore runs
                ' OnIssueSwipedSaleOperationCompleted on the same proxy that started the call and
                ' raises that proxy's event.
                Me.IssueSwipedSaleOperationCompleted = AddressOf Me.OnIssueSwipedSaleOperationCompleted
            End If
            ' This returns at once, and the outcome arrives only through IssueSwipedSaleCompleted.
            ' CancelAsync uses userState as the key to find this call. A non-null value that
            ' another pending call still holds is refused, so pass a fresh object for each call
            ' when calls may overlap.
            Me.InvokeAsync("IssueSwipedSale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, strAllowDuplicates}, Me.IssueSwipedSaleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Finished IssueSwipedSaleAsync calls arrive here through the cached delegate, whatever
        ''' their outcome. The method is private, and within this class it is reached only through
        ''' that delegate.
        ''' </summary>
        Private Sub OnIssueSwipedSaleOperationCompleted(ByVal arg As Object)
            ' IssueSwipedSaleCompletedEvent is the hidden field that Visual Basic declares for the
            ' event. When no handler is attached, the reply is dropped here without notice,
            ' including any error.
            If (Not (Me.IssueSwipedSaleCompletedEvent) Is Nothing) Then
                ' The argument is the InvokeCompletedEventArgs that InvokeAsync hands to its
                ' callback. The cast fails for anything else, so this method is meant only as the
                ' callback passed to InvokeAsync above.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed on unchanged, so handlers
                ' need to test Error and Cancelled before using the result. The event is raised on
                ' the synchronization context that was current when the call started. A call
                ' started on the Windows Forms UI thread therefore reports back on the UI thread.
                RaiseEvent IssueSwipedSaleCompleted(Me, New IssueSwipedSaleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueEncrypt"& _ 
            "edSale", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueEncryptedSale(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strEncTrack2 As String, ByVal strKSN As String, ByVal strMPData As String, ByVal strMPStatus As String, ByVal strCardHolder As String, ByVal strAllowDuplicates As String) As RetailTransactionStatusInfo1
            ' The encrypted card values strEncTrack2, strKSN, strMPData and strMPStatus are
            ' forwarded untouched in that order. strCardHolder comes ahead of strAllowDuplicates.
            ' All eleven values must keep the parameter order.
            Dim results() As Object = Me.Invoke("IssueEncryptedSale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strEncTrack2, strKSN, strMPData, strMPStatus, strCardHolder, strAllowDuplicates})
            ' The first reply element is cast to RetailTransactionStatusInfo1, the type that the
            ' swiped and keyed sales also return, so callers can handle all three sale paths with
            ' one result type. A reply element of another type raises InvalidCastException, and
            ' only after the round trip has finished.
            Return CType(results(0),RetailTransactionStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueEncryptedSaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strEncTrack2 As String, ByVal strKSN As String, ByVal strMPData As String, ByVal strMPStatus As String, ByVal strCardHolder As String, ByVal strAllowDuplicates As String)
            ' Forwards the eleven values unchanged with userState Nothing. The ordering rule of
            ' the blocking call holds here too, because this list feeds the array in the overload
            ' below.
            Me.IssueEncryptedSaleAsync(strName, strSiteId, strKey, strOrderNumber, strAmount, strEncTrack2, strKSN, strMPData, strMPStatus, strCardHolder, strAllowDuplicates, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueEncryptedSaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strEncTrack2 As String, ByVal strKSN As String, ByVal strMPData As String, ByVal strMPStatus As String, ByVal strCardHolder As String, ByVal strAllowDuplicates As String, ByVal userState As Object)
            ' The test is per operation. Delegates already cached for other operations do not
            ' count, so the first encrypted sale builds its own.
            If (Me.IssueEncryptedSaleOperationCompleted Is Nothing) Then
                ' Binds OnIssueEncryptedSaleOperationCompleted to this instance and stores it, so
                ' the test above is false on every later call.
                Me.IssueEncryptedSaleOperationCompleted = AddressOf Me.OnIssueEncryptedSaleOperationCompleted
            End If
            ' This array must match the one in IssueEncryptedSale element for element. If the two
            ' lists drift apart, the blocking and asynchronous paths send different requests, and
            ' since every value is a string, nothing fails at compile time.
            Me.InvokeAsync("IssueEncryptedSale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strEncTrack2, strKSN, strMPData, strMPStatus, strCardHolder, strAllowDuplicates}, Me.IssueEncryptedSaleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Reached only through the delegate stored in IssueEncryptedSaleOperationCompleted. It
        ''' turns the library's generic completion into the typed IssueEncryptedSaleCompleted event.
        ''' </summary>
        Private Sub OnIssueEncryptedSaleOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the argument is not even cast, and the outcome, success or
            ' error, is discarded.
            If (Not (Me.IssueEncryptedSaleCompletedEvent) Is Nothing) Then
                ' arg is typed Object because SendOrPostCallback takes Object. InvokeAsync
                ' supplies an InvokeCompletedEventArgs, which is what this cast expects.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The whole Results array goes into IssueEncryptedSaleCompletedEventArgs, together
                ' with the error, the cancel flag and the caller's userState. Reading the sale
                ' status out of that array is left to the event-args type.
                RaiseEvent IssueEncryptedSaleCompleted(Me, New IssueEncryptedSaleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueKeyedSa"& _ 
            "le", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueKeyedSale(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strCardHolder As String, ByVal strAVSStreetAddress As String, ByVal strAVSZipCode As String, ByVal strCVCode As String, ByVal strAllowDuplicates As String) As RetailTransactionStatusInfo1
            ' The card number, expiry, card holder, address fields and CV code follow the amount
            ' exactly as in the signature. Twelve values are sent, with strAllowDuplicates last.
            Dim results() As Object = Me.Invoke("IssueKeyedSale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strPAN, strExpDate, strCardHolder, strAVSStreetAddress, strAVSZipCode, strCVCode, strAllowDuplicates})
            ' Same result type as the other sales. The card number and CV code have already been
            ' sent when this cast runs, so an exception here does not mean the request was held
            ' back.
            Return CType(results(0),RetailTransactionStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueKeyedSaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strCardHolder As String, ByVal strAVSStreetAddress As String, ByVal strAVSZipCode As String, ByVal strCVCode As String, ByVal strAllowDuplicates As String)
            ' Passes all twelve keyed-sale values through and adds Nothing as userState. Callers
            ' that need CancelAsync must use the overload below with their own state object.
            Me.IssueKeyedSaleAsync(strName, strSiteId, strKey, strOrderNumber, strAmount, strPAN, strExpDate, strCardHolder, strAVSStreetAddress, strAVSZipCode, strCVCode, strAllowDuplicates, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueKeyedSaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strCardHolder As String, ByVal strAVSStreetAddress As String, ByVal strAVSZipCode As String, ByVal strCVCode As String, ByVal strAllowDuplicates As String, ByVal userState As Object)
            ' This is Nothing only before the first asynchronous keyed sale on this instance.
            ' After that the branch is skipped.
            If (Me.IssueKeyedSaleOperationCompleted Is Nothing) Then
                ' Stores a delegate to OnIssueKeyedSaleOperationCompleted for reuse by every later
                ' IssueKeyedSaleAsync call.
                Me.IssueKeyedSaleOperationCompleted = AddressOf Me.OnIssueKeyedSaleOperationCompleted
            End If
            ' Sends the same twelve-value array as IssueKeyedSale, in the same order, and returns
            ' without waiting. The userState given here comes back as UserState in the completed
            ' event.
            Me.InvokeAsync("IssueKeyedSale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strPAN, strExpDate, strCardHolder, strAVSStreetAddress, strAVSZipCode, strCVCode, strAllowDuplicates}, Me.IssueKeyedSaleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for keyed sales only. A keyed pre-authorisation takes identical arguments but
        ''' reports through its own callback further down.
        ''' </summary>
        Private Sub OnIssueKeyedSaleOperationCompleted(ByVal arg As Object)
            ' Checks the hidden IssueKeyedSaleCompletedEvent field, so the event arguments are
            ' built only when someone is listening.
            If (Not (Me.IssueKeyedSaleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises IssueKeyedSaleCompleted with this proxy as sender, so a handler shared by
                ' several TXRetail instances can tell which one finished.
                RaiseEvent IssueKeyedSaleCompleted(Me, New IssueKeyedSaleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueSwiped"& _ 
            "Refund", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueSwipedRefund(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String) As RetailTransactionStatusInfo1
            ' Unlike the swiped sale, no strAllowDuplicates value is sent. The six values are the
            ' three credentials, the order number, the amount and the track data.
            Dim results() As Object = Me.Invoke("IssueSwipedRefund", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData})
            ' Refunds return the same RetailTransactionStatusInfo1 type as sales, so one piece of
            ' handling code can inspect both.
            Return CType(results(0),RetailTransactionStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueSwipedRefundAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String)
            ' Passes six values plus Nothing. As in the blocking call, there is no
            ' strAllowDuplicates to pass.
            Me.IssueSwipedRefundAsync(strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueSwipedRefundAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal userState As Object)
            ' First-use test for the swiped refund's own delegate field.
            If (Me.IssueSwipedRefundOperationCompleted Is Nothing) Then
                ' The stored delegate targets OnIssueSwipedRefundOperationCompleted, which keeps
                ' refund completions apart from sale completions.
                Me.IssueSwipedRefundOperationCompleted = AddressOf Me.OnIssueSwipedRefundOperationCompleted
            End If
            ' The six-value array must stay identical to the one in IssueSwipedRefund. The
            ' userState keys belong to this instance as a whole, so a state object still pending
            ' from a sale on the same proxy is refused for a refund too.
            Me.InvokeAsync("IssueSwipedRefund", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData}, Me.IssueSwipedRefundOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for swiped refunds. It runs once the refund request has finished, whether or
        ''' not it succeeded.
        ''' </summary>
        Private Sub OnIssueSwipedRefundOperationCompleted(ByVal arg As Object)
            ' With no listener, the refund's outcome, including any error, is not reported
            ' anywhere.
            If (Not (Me.IssueSwipedRefundCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the four completion values into IssueSwipedRefundCompletedEventArgs in
                ' the order its constructor takes them.
                RaiseEvent IssueSwipedRefundCompleted(Me, New IssueSwipedRefundCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueEncrypt"& _ 
            "edRefund", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueEncryptedRefund(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strEncTrack2 As String, ByVal strKSN As String, ByVal strMPData As String, ByVal strMPStatus As String, ByVal strCardHolder As String) As RetailTransactionStatusInfo1
            ' This carries the same card fields as IssueEncryptedSale but has no
            ' strAllowDuplicates, for ten values in all.
            Dim results() As Object = Me.Invoke("IssueEncryptedRefund", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strEncTrack2, strKSN, strMPData, strMPStatus, strCardHolder})
            ' Casts to the shared transaction status type, as the encrypted sale does, so
            ' encrypted sales and refunds can be checked the same way.
            Return CType(results(0),RetailTransactionStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueEncryptedRefundAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strEncTrack2 As String, ByVal strKSN As String, ByVal strMPData As String, ByVal strMPStatus As String, ByVal strCardHolder As String)
            ' Forwards the ten refund values and Nothing as userState. Overlapping calls through
            ' this overload cannot be told apart in their events.
            Me.IssueEncryptedRefundAsync(strName, strSiteId, strKey, strOrderNumber, strAmount, strEncTrack2, strKSN, strMPData, strMPStatus, strCardHolder, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueEncryptedRefundAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strEncTrack2 As String, ByVal strKSN As String, ByVal strMPData As String, ByVal strMPStatus As String, ByVal strCardHolder As String, ByVal userState As Object)
            ' Lazy-creation guard for the encrypted refund delegate. The check and the assignment
            ' below take no lock.
            If (Me.IssueEncryptedRefundOperationCompleted Is Nothing) Then
                Me.IssueEncryptedRefundOperationCompleted = AddressOf Me.OnIssueEncryptedRefundOperationCompleted
            End If
            ' Ten-value array in the same order as IssueEncryptedRefund. strCardHolder is last
            ' here because this operation has no strAllowDuplicates, so adding that flag would
            ' mean appending it after strCardHolder in both places.
            Me.InvokeAsync("IssueEncryptedRefund", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strEncTrack2, strKSN, strMPData, strMPStatus, strCardHolder}, Me.IssueEncryptedRefundOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for encrypted refunds, reached through IssueEncryptedRefundOperationCompleted.
        ''' </summary>
        Private Sub OnIssueEncryptedRefundOperationCompleted(ByVal arg As Object)
            If (Not (Me.IssueEncryptedRefundCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' IssueEncryptedRefundCompletedEventArgs receives the raw Results array. Handlers
                ' see Error and Cancelled as they came from InvokeAsync.
                RaiseEvent IssueEncryptedRefundCompleted(Me, New IssueEncryptedRefundCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueKeyedRe"& _ 
            "fund", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueKeyedRefund(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strCardHolder As String) As RetailTransactionStatusInfo1
            ' Only the card number, expiry and card holder are sent with the amount. No address,
            ' CV code or duplicate flag goes with a keyed refund.
            Dim results() As Object = Me.Invoke("IssueKeyedRefund", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strPAN, strExpDate, strCardHolder})
            ' The keyed refund also yields RetailTransactionStatusInfo1. With only eight values
            ' sent, a rejected refund comes back through this same status type.
            Return CType(results(0),RetailTransactionStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueKeyedRefundAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strCardHolder As String)
            ' Forwards eight values with Nothing as userState.
            Me.IssueKeyedRefundAsync(strName, strSiteId, strKey, strOrderNumber, strAmount, strPAN, strExpDate, strCardHolder, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueKeyedRefundAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strCardHolder As String, ByVal userState As Object)
            ' The keyed refund's delegate is created here once per instance.
            If (Me.IssueKeyedRefundOperationCompleted Is Nothing) Then
                Me.IssueKeyedRefundOperationCompleted = AddressOf Me.OnIssueKeyedRefundOperationCompleted
            End If
            ' The array has eight values, with strCardHolder last. If strExpDate and strPAN were
            ' swapped here, the card number would go out under the expiry element with no local
            ' error.
            Me.InvokeAsync("IssueKeyedRefund", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strPAN, strExpDate, strCardHolder}, Me.IssueKeyedRefundOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for keyed refunds. The event it raises is separate from
        ''' IssueKeyedSaleCompleted.
        ''' </summary>
        Private Sub OnIssueKeyedRefundOperationCompleted(ByVal arg As Object)
            If (Not (Me.IssueKeyedRefundCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises IssueKeyedRefundCompleted on the synchronization context captured when
                ' the call started.
                RaiseEvent IssueKeyedRefundCompleted(Me, New IssueKeyedRefundCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueVoid", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueVoid(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strReferenceCode As String) As RetailTransactionStatusInfo1
            ' The transaction is identified by strReferenceCode alone. No order number or amount
            ' is sent.
            Dim results() As Object = Me.Invoke("IssueVoid", New Object() {strName, strSiteId, strKey, strReferenceCode})
            ' A void returns the same status type as the sale it refers to. Any reference code is
            ' sent as given, and whether it matches a transaction is decided only by the reply.
            Return CType(results(0),RetailTransactionStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueVoidAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strReferenceCode As String)
            ' Forwards the reference code and the three credentials with Nothing as userState.
            Me.IssueVoidAsync(strName, strSiteId, strKey, strReferenceCode, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueVoidAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strReferenceCode As String, ByVal userState As Object)
            ' First-use test for the void's delegate field.
            If (Me.IssueVoidOperationCompleted Is Nothing) Then
                Me.IssueVoidOperationCompleted = AddressOf Me.OnIssueVoidOperationCompleted
            End If
            ' Only four values are sent. strReferenceCode is the fourth, where most other calls
            ' carry strOrderNumber.
            Me.InvokeAsync("IssueVoid", New Object() {strName, strSiteId, strKey, strReferenceCode}, Me.IssueVoidOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for voids, reached through IssueVoidOperationCompleted.
        ''' </summary>
        Private Sub OnIssueVoidOperationCompleted(ByVal arg As Object)
            If (Not (Me.IssueVoidCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' IssueVoidCompletedEventArgs receives the full completion data unchanged.
                RaiseEvent IssueVoidCompleted(Me, New IssueVoidCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueBatch", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueBatch(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String) As RetailBatchStatusInfo1
            ' Only the three credential values are sent. The reply is a RetailBatchStatusInfo1,
            ' not a transaction status, so the cast differs from the other calls.
            Dim results() As Object = Me.Invoke("IssueBatch", New Object() {strName, strSiteId, strKey})
            ' RetailBatchStatusInfo1 is used by no other call in this class, so code that handles
            ' transaction results cannot take this reply as it stands.
            Return CType(results(0),RetailBatchStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueBatchAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String)
            ' Forwards the three credentials with Nothing as userState. A second batch call
            ' started through this overload while one is pending cannot be told apart in its
            ' event.
            Me.IssueBatchAsync(strName, strSiteId, strKey, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueBatchAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal userState As Object)
            ' The batch delegate is created once per instance, on the first asynchronous batch.
            If (Me.IssueBatchOperationCompleted Is Nothing) Then
                Me.IssueBatchOperationCompleted = AddressOf Me.OnIssueBatchOperationCompleted
            End If
            ' Only the credentials are sent. The result reaches handlers as a batch status, not a
            ' transaction status.
            Me.InvokeAsync("IssueBatch", New Object() {strName, strSiteId, strKey}, Me.IssueBatchOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for batches. It raises IssueBatchCompleted, whose event arguments carry the
        ''' batch reply and not a transaction status.
        ''' </summary>
        Private Sub OnIssueBatchOperationCompleted(ByVal arg As Object)
            If (Not (Me.IssueBatchCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array goes into IssueBatchCompletedEventArgs. Reading the batch
                ' status out of it is left to that type.
                RaiseEvent IssueBatchCompleted(Me, New IssueBatchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueKeyedFo"& _ 
            "rce", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueKeyedForce(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAuthCode As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strCardHolder As String) As RetailTransactionStatusInfo1
            ' Here strAuthCode comes before strAmount, unlike the other keyed calls, where the
            ' amount follows the order number directly. Keep the array in this order.
            Dim results() As Object = Me.Invoke("IssueKeyedForce", New Object() {strName, strSiteId, strKey, strOrderNumber, strAuthCode, strAmount, strPAN, strExpDate, strCardHolder})
            ' A forced keyed transaction returns the ordinary transaction status type. The cast
            ' runs only after the reply to strAuthCode and the card data has arrived.
            Return CType(results(0),RetailTransactionStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueKeyedForceAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAuthCode As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strCardHolder As String)
            ' Forwards nine values with strAuthCode still ahead of strAmount, matching the
            ' blocking method's parameter order.
            Me.IssueKeyedForceAsync(strName, strSiteId, strKey, strOrderNumber, strAuthCode, strAmount, strPAN, strExpDate, strCardHolder, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueKeyedForceAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAuthCode As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strCardHolder As String, ByVal userState As Object)
            ' Guard for the keyed force delegate, created once per instance.
            If (Me.IssueKeyedForceOperationCompleted Is Nothing) Then
                Me.IssueKeyedForceOperationCompleted = AddressOf Me.OnIssueKeyedForceOperationCompleted
            End If
            ' Must keep strAuthCode fifth and strAmount sixth, as in IssueKeyedForce. If the two
            ' were swapped, the amount would be written under the strAuthCode element and the code
            ' under strAmount, and nothing local would notice, since both are strings.
            Me.InvokeAsync("IssueKeyedForce", New Object() {strName, strSiteId, strKey, strOrderNumber, strAuthCode, strAmount, strPAN, strExpDate, strCardHolder}, Me.IssueKeyedForceOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for keyed force calls. It raises IssueKeyedForceCompleted with this proxy as
        ''' sender.
        ''' </summary>
        Private Sub OnIssueKeyedForceOperationCompleted(ByVal arg As Object)
            If (Not (Me.IssueKeyedForceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The four completion values pass straight into IssueKeyedForceCompletedEventArgs.
                RaiseEvent IssueKeyedForceCompleted(Me, New IssueKeyedForceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueSwiped"& _ 
            "Level2Sale", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueSwipedLevel2Sale(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal strCustomerCode As String, ByVal strPurchaseOrderNumber As String, ByVal strTaxAmount As String, ByVal strAllowDuplicates As String) As RetailLevel2TransactionStatusInfo1
            ' This returns RetailLevel2TransactionStatusInfo1, not RetailTransactionStatusInfo1.
            ' Code that switches between the plain and Level2 sales must change the result type
            ' too. strTaxAmount is sent as text, just like strAmount.
            Dim results() As Object = Me.Invoke("IssueSwipedLevel2Sale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, strCustomerCode, strPurchaseOrderNumber, strTaxAmount, strAllowDuplicates})
            ' The cast target is RetailLevel2TransactionStatusInfo1. Changing it to the plain type
            ' would fail at run time only if the reply element is not of that type, so keep it
            ' matched to the declared return type.
            Return CType(results(0),RetailLevel2TransactionStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueSwipedLevel2SaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal strCustomerCode As String, ByVal strPurchaseOrderNumber As String, ByVal strTaxAmount As String, ByVal strAllowDuplicates As String)
            ' Forwards the ten Level2 values with Nothing as userState. strTaxAmount keeps its
            ' place after strPurchaseOrderNumber.
            Me.IssueSwipedLevel2SaleAsync(strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, strCustomerCode, strPurchaseOrderNumber, strTaxAmount, strAllowDuplicates, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueSwipedLevel2SaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal strCustomerCode As String, ByVal strPurchaseOrderNumber As String, ByVal strTaxAmount As String, ByVal strAllowDuplicates As String, ByVal userState As Object)
            ' First-use guard for the swiped Level2 delegate.
            If (Me.IssueSwipedLevel2SaleOperationCompleted Is Nothing) Then
                Me.IssueSwipedLevel2SaleOperationCompleted = AddressOf Me.OnIssueSwipedLevel2SaleOperationCompleted
            End If
            ' Ten values, same order as IssueSwipedLevel2Sale. strCustomerCode,
            ' strPurchaseOrderNumber and strTaxAmount sit between strTrackData and
            ' strAllowDuplicates.
            Me.InvokeAsync("IssueSwipedLevel2Sale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, strCustomerCode, strPurchaseOrderNumber, strTaxAmount, strAllowDuplicates}, Me.IssueSwipedLevel2SaleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for swiped Level2 sales. The Level2 result reaches handlers through
        ''' IssueSwipedLevel2SaleCompletedEventArgs.
        ''' </summary>
        Private Sub OnIssueSwipedLevel2SaleOperationCompleted(ByVal arg As Object)
            If (Not (Me.IssueSwipedLevel2SaleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the swiped Level2 event. A handler written for the plain sale event
                ' cannot be attached here, because the delegate types differ.
                RaiseEvent IssueSwipedLevel2SaleCompleted(Me, New IssueSwipedLevel2SaleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueEncrypt"& _ 
            "edLevel2Sale", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueEncryptedLevel2Sale(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strEncTrack2 As String, ByVal strKSN As String, ByVal strMPData As String, ByVal strMPStatus As String, ByVal strCardHolder As String, ByVal strCustomerCode As String, ByVal strPurchaseOrderNumber As String, ByVal strTaxAmount As String, ByVal strAllowDuplicates As String) As RetailLevel2TransactionStatusInfo1
            ' Fourteen values are sent. The three Level2 fields sit between strCardHolder and
            ' strAllowDuplicates.
            Dim results() As Object = Me.Invoke("IssueEncryptedLevel2Sale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strEncTrack2, strKSN, strMPData, strMPStatus, strCardHolder, strCustomerCode, strPurchaseOrderNumber, strTaxAmount, strAllowDuplicates})
            ' Casts to the Level2 status type, as the other two Level2 sales do. The plain
            ' encrypted sale uses the ordinary status type instead.
            Return CType(results(0),RetailLevel2TransactionStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueEncryptedLevel2SaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strEncTrack2 As String, ByVal strKSN As String, ByVal strMPData As String, ByVal strMPStatus As String, ByVal strCardHolder As String, ByVal strCustomerCode As String, ByVal strPurchaseOrderNumber As String, ByVal strTaxAmount As String, ByVal strAllowDuplicates As String)
            ' Forwards all fourteen values and Nothing as userState.
            Me.IssueEncryptedLevel2SaleAsync(strName, strSiteId, strKey, strOrderNumber, strAmount, strEncTrack2, strKSN, strMPData, strMPStatus, strCardHolder, strCustomerCode, strPurchaseOrderNumber, strTaxAmount, strAllowDuplicates, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueEncryptedLevel2SaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strEncTrack2 As String, ByVal strKSN As String, ByVal strMPData As String, ByVal strMPStatus As String, ByVal strCardHolder As String, ByVal strCustomerCode As String, ByVal strPurchaseOrderNumber As String, ByVal strTaxAmount As String, ByVal strAllowDuplicates As String, ByVal userState As Object)
            ' The encrypted Level2 delegate is created here once per instance.
            If (Me.IssueEncryptedLevel2SaleOperationCompleted Is Nothing) Then
                Me.IssueEncryptedLevel2SaleOperationCompleted = AddressOf Me.OnIssueEncryptedLevel2SaleOperationCompleted
            End If
            ' Fourteen values, identical in order to IssueEncryptedLevel2Sale. The Level2 fields
            ' come after strCardHolder, which itself follows the four encrypted card values.
            Me.InvokeAsync("IssueEncryptedLevel2Sale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strEncTrack2, strKSN, strMPData, strMPStatus, strCardHolder, strCustomerCode, strPurchaseOrderNumber, strTaxAmount, strAllowDuplicates}, Me.IssueEncryptedLevel2SaleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for encrypted Level2 sales.
        ''' </summary>
        Private Sub OnIssueEncryptedLevel2SaleOperationCompleted(ByVal arg As Object)
            If (Not (Me.IssueEncryptedLevel2SaleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Completion data is passed through unchanged into
                ' IssueEncryptedLevel2SaleCompletedEventArgs.
                RaiseEvent IssueEncryptedLevel2SaleCompleted(Me, New IssueEncryptedLevel2SaleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueKeyedLe"& _ 
            "vel2Sale", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueKeyedLevel2Sale(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strCardHolder As String, ByVal strAVSStreetAddress As String, ByVal strAVSZipCode As String, ByVal strCVCode As String, ByVal strCustomerCode As String, ByVal strPurchaseOrderNumber As String, ByVal strTaxAmount As String, ByVal strAllowDuplicates As String) As RetailLevel2TransactionStatusInfo1
            ' At fifteen values, this is the longest list in the class. The Level2 fields follow
            ' strCVCode, and strAllowDuplicates stays last.
            Dim results() As Object = Me.Invoke("IssueKeyedLevel2Sale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strPAN, strExpDate, strCardHolder, strAVSStreetAddress, strAVSZipCode, strCVCode, strCustomerCode, strPurchaseOrderNumber, strTaxAmount, strAllowDuplicates})
            ' The Level2 status comes back here as well. Each of the three Level2 sales returns
            ' the same type whatever the card entry method.
            Return CType(results(0),RetailLevel2TransactionStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueKeyedLevel2SaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strCardHolder As String, ByVal strAVSStreetAddress As String, ByVal strAVSZipCode As String, ByVal strCVCode As String, ByVal strCustomerCode As String, ByVal strPurchaseOrderNumber As String, ByVal strTaxAmount As String, ByVal strAllowDuplicates As String)
            ' Forwards fifteen values with Nothing as userState, the longest forwarding list in
            ' the class.
            Me.IssueKeyedLevel2SaleAsync(strName, strSiteId, strKey, strOrderNumber, strAmount, strPAN, strExpDate, strCardHolder, strAVSStreetAddress, strAVSZipCode, strCVCode, strCustomerCode, strPurchaseOrderNumber, strTaxAmount, strAllowDuplicates, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueKeyedLevel2SaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strCardHolder As String, ByVal strAVSStreetAddress As String, ByVal strAVSZipCode As String, ByVal strCVCode As String, ByVal strCustomerCode As String, ByVal strPurchaseOrderNumber As String, ByVal strTaxAmount As String, ByVal strAllowDuplicates As String, ByVal userState As Object)
            ' First-use guard for the keyed Level2 delegate.
            If (Me.IssueKeyedLevel2SaleOperationCompleted Is Nothing) Then
                Me.IssueKeyedLevel2SaleOperationCompleted = AddressOf Me.OnIssueKeyedLevel2SaleOperationCompleted
            End If
            ' Fifteen values in the order of IssueKeyedLevel2Sale. Dropping any one would shift
            ' every later value onto the wrong element, so strAllowDuplicates would go out under
            ' strTaxAmount, for example.
            Me.InvokeAsync("IssueKeyedLevel2Sale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strPAN, strExpDate, strCardHolder, strAVSStreetAddress, strAVSZipCode, strCVCode, strCustomerCode, strPurchaseOrderNumber, strTaxAmount, strAllowDuplicates}, Me.IssueKeyedLevel2SaleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for keyed Level2 sales, reached only through
        ''' IssueKeyedLevel2SaleOperationCompleted.
        ''' </summary>
        Private Sub OnIssueKeyedLevel2SaleOperationCompleted(ByVal arg As Object)
            If (Not (Me.IssueKeyedLevel2SaleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises IssueKeyedLevel2SaleCompleted, which carries the Level2 result, the error
                ' and the caller's state.
                RaiseEvent IssueKeyedLevel2SaleCompleted(Me, New IssueKeyedLevel2SaleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/ApplyTip", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ApplyTip(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strReferenceCode As String, ByVal strTipAmount As String) As RetailTransactionStatusInfo1
            ' strTipAmount is sent as text against the transaction named by strReferenceCode. No
            ' order number is sent.
            Dim results() As Object = Me.Invoke("ApplyTip", New Object() {strName, strSiteId, strKey, strReferenceCode, strTipAmount})
            ' A tip returns the ordinary transaction status. The tip amount text travels to the
            ' service untouched, so any format problem appears only in the reply.
            Return CType(results(0),RetailTransactionStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ApplyTipAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strReferenceCode As String, ByVal strTipAmount As String)
            ' Forwards the reference code and tip amount with Nothing as userState.
            Me.ApplyTipAsync(strName, strSiteId, strKey, strReferenceCode, strTipAmount, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ApplyTipAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strReferenceCode As String, ByVal strTipAmount As String, ByVal userState As Object)
            ' The tip delegate is created on the first asynchronous tip.
            If (Me.ApplyTipOperationCompleted Is Nothing) Then
                Me.ApplyTipOperationCompleted = AddressOf Me.OnApplyTipOperationCompleted
            End If
            ' Five values, ending with strReferenceCode then strTipAmount, the same order as in
            ' ApplyTip.
            Me.InvokeAsync("ApplyTip", New Object() {strName, strSiteId, strKey, strReferenceCode, strTipAmount}, Me.ApplyTipOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for tips. It runs once the ApplyTip request completes.
        ''' </summary>
        Private Sub OnApplyTipOperationCompleted(ByVal arg As Object)
            If (Not (Me.ApplyTipCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' ApplyTipCompletedEventArgs receives the full Results array and the outcome
                ' flags.
                RaiseEvent ApplyTipCompleted(Me, New ApplyTipCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueDebitSale", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueDebitSale(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strCardHolder As String, ByVal strSurchargeDetail As String, ByVal strCashbackInfo As String, ByVal strAllowDuplicates As String) As RetailTransactionStatusInfo1
            ' strPINBlock and strKeySerialNumber are passed through untouched. strSurchargeDetail
            ' and strCashbackInfo are single strings, so the caller must supply them already in
            ' the form the service expects.
            Dim results() As Object = Me.Invoke("IssueDebitSale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, strPINBlock, strKeySerialNumber, strCardHolder, strSurchargeDetail, strCashbackInfo, strAllowDuplicates})
            ' The debit sale returns the same status type as credit sales. The cast runs only
            ' after strPINBlock has already been sent.
            Return CType(results(0),RetailTransactionStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueDebitSaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strCardHolder As String, ByVal strSurchargeDetail As String, ByVal strCashbackInfo As String, ByVal strAllowDuplicates As String)
            ' Forwards the twelve debit values and Nothing as userState.
            Me.IssueDebitSaleAsync(strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, strPINBlock, strKeySerialNumber, strCardHolder, strSurchargeDetail, strCashbackInfo, strAllowDuplicates, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueDebitSaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strCardHolder As String, ByVal strSurchargeDetail As String, ByVal strCashbackInfo As String, ByVal strAllowDuplicates As String, ByVal userState As Object)
            ' First-use guard for the debit sale delegate.
            If (Me.IssueDebitSaleOperationCompleted Is Nothing) Then
                Me.IssueDebitSaleOperationCompleted = AddressOf Me.OnIssueDebitSaleOperationCompleted
            End If
            ' Twelve values in the order of IssueDebitSale. strSurchargeDetail precedes
            ' strCashbackInfo, and reversing them would silently exchange the two elements.
            Me.InvokeAsync("IssueDebitSale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, strPINBlock, strKeySerialNumber, strCardHolder, strSurchargeDetail, strCashbackInfo, strAllowDuplicates}, Me.IssueDebitSaleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for debit sales.
        ''' </summary>
        Private Sub OnIssueDebitSaleOperationCompleted(ByVal arg As Object)
            If (Not (Me.IssueDebitSaleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises IssueDebitSaleCompleted. Handlers must check Error before reading the
                ' status.
                RaiseEvent IssueDebitSaleCompleted(Me, New IssueDebitSaleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueKeyedPr"& _ 
            "eAuth", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueKeyedPreAuth(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strCardHolder As String, ByVal strAVSStreetAddress As String, ByVal strAVSZipCode As String, ByVal strCVCode As String, ByVal strAllowDuplicates As String) As RetailTransactionStatusInfo1
            ' This takes the same twelve arguments, in the same order, as IssueKeyedSale. Only the
            ' name string tells the two apart. A slip that turned it into "IssueKeyedSale" would
            ' still find a method and send a sale instead of a pre-authorisation.
            Dim results() As Object = Me.Invoke("IssueKeyedPreAuth", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strPAN, strExpDate, strCardHolder, strAVSStreetAddress, strAVSZipCode, strCVCode, strAllowDuplicates})
            ' Pre-authorisations share the sale result type, so the status alone does not show
            ' which of the two operations ran. The caller has to remember which method was used.
            Return CType(results(0),RetailTransactionStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueKeyedPreAuthAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strCardHolder As String, ByVal strAVSStreetAddress As String, ByVal strAVSZipCode As String, ByVal strCVCode As String, ByVal strAllowDuplicates As String)
            ' Forwards twelve values with Nothing as userState, in the same order as
            ' IssueKeyedSaleAsync.
            Me.IssueKeyedPreAuthAsync(strName, strSiteId, strKey, strOrderNumber, strAmount, strPAN, strExpDate, strCardHolder, strAVSStreetAddress, strAVSZipCode, strCVCode, strAllowDuplicates, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueKeyedPreAuthAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strCardHolder As String, ByVal strAVSStreetAddress As String, ByVal strAVSZipCode As String, ByVal strCVCode As String, ByVal strAllowDuplicates As String, ByVal userState As Object)
            ' This guard is separate from the keyed sale's, so the first keyed pre-authorisation
            ' creates its own delegate.
            If (Me.IssueKeyedPreAuthOperationCompleted Is Nothing) Then
                Me.IssueKeyedPreAuthOperationCompleted = AddressOf Me.OnIssueKeyedPreAuthOperationCompleted
            End If
            ' The name string passed here must match the one in the blocking method. Writing
            ' "IssueKeyedSale" by mistake would send a sale, and its result would come back
            ' through IssueKeyedPreAuthCompleted.
            Me.InvokeAsync("IssueKeyedPreAuth", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strPAN, strExpDate, strCardHolder, strAVSStreetAddress, strAVSZipCode, strCVCode, strAllowDuplicates}, Me.IssueKeyedPreAuthOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for keyed pre-authorisations only.
        ''' </summary>
        Private Sub OnIssueKeyedPreAuthOperationCompleted(ByVal arg As Object)
            If (Not (Me.IssueKeyedPreAuthCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises IssueKeyedPreAuthCompleted with the unchanged completion data.
                RaiseEvent IssueKeyedPreAuthCompleted(Me, New IssueKeyedPreAuthCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueSwiped"& _ 
            "PreAuth", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueSwipedPreAuth(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal strAllowDuplicates As String) As RetailTransactionStatusInfo1
            ' The arguments are identical to IssueSwipedSale. As with the keyed pre-authorisation,
            ' the name string alone selects this operation.
            Dim results() As Object = Me.Invoke("IssueSwipedPreAuth", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, strAllowDuplicates})
            ' Returns the ordinary transaction status, like the swiped sale it mirrors.
            Return CType(results(0),RetailTransactionStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueSwipedPreAuthAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal strAllowDuplicates As String)
            ' Forwards seven values and Nothing as userState.
            Me.IssueSwipedPreAuthAsync(strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, strAllowDuplicates, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueSwipedPreAuthAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal strAllowDuplicates As String, ByVal userState As Object)
            ' First-use guard for the swiped pre-authorisation delegate.
            If (Me.IssueSwipedPreAuthOperationCompleted Is Nothing) Then
                Me.IssueSwipedPreAuthOperationCompleted = AddressOf Me.OnIssueSwipedPreAuthOperationCompleted
            End If
            ' Seven values, as in IssueSwipedPreAuth. Only the operation name differs from the
            ' swiped sale's InvokeAsync call.
            Me.InvokeAsync("IssueSwipedPreAuth", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, strAllowDuplicates}, Me.IssueSwipedPreAuthOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for swiped pre-authorisations.
        ''' </summary>
        Private Sub OnIssueSwipedPreAuthOperationCompleted(ByVal arg As Object)
            If (Not (Me.IssueSwipedPreAuthCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises IssueSwipedPreAuthCompleted, separate from IssueSwipedSaleCompleted, so a
                ' form can react differently to each.
                RaiseEvent IssueSwipedPreAuthCompleted(Me, New IssueSwipedPreAuthCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueEncrypt"& _ 
            "edPreAuth", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueEncryptedPreAuth(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strEncTrack2 As String, ByVal strKSN As String, ByVal strMPData As String, ByVal strMPStatus As String, ByVal strCardHolder As String, ByVal strAllowDuplicates As String) As RetailTransactionStatusInfo1
            ' The arguments are identical to IssueEncryptedSale. The name string alone selects the
            ' pre-authorisation.
            Dim results() As Object = Me.Invoke("IssueEncryptedPreAuth", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strEncTrack2, strKSN, strMPData, strMPStatus, strCardHolder, strAllowDuplicates})
            ' Casts to the ordinary status type, the same as the encrypted sale.
            Return CType(results(0),RetailTransactionStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueEncryptedPreAuthAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strEncTrack2 As String, ByVal strKSN As String, ByVal strMPData As String, ByVal strMPStatus As String, ByVal strCardHolder As String, ByVal strAllowDuplicates As String)
            ' Forwards eleven values with Nothing as userState.
            Me.IssueEncryptedPreAuthAsync(strName, strSiteId, strKey, strOrderNumber, strAmount, strEncTrack2, strKSN, strMPData, strMPStatus, strCardHolder, strAllowDuplicates, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueEncryptedPreAuthAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strEncTrack2 As String, ByVal strKSN As String, ByVal strMPData As String, ByVal strMPStatus As String, ByVal strCardHolder As String, ByVal strAllowDuplicates As String, ByVal userState As Object)
            ' The encrypted pre-authorisation delegate is built once per instance.
            If (Me.IssueEncryptedPreAuthOperationCompleted Is Nothing) Then
                Me.IssueEncryptedPreAuthOperationCompleted = AddressOf Me.OnIssueEncryptedPreAuthOperationCompleted
            End If
            ' Eleven values in the same order as IssueEncryptedPreAuth. The operation name is the
            ' only thing that tells this request apart from an encrypted sale.
            Me.InvokeAsync("IssueEncryptedPreAuth", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strEncTrack2, strKSN, strMPData, strMPStatus, strCardHolder, strAllowDuplicates}, Me.IssueEncryptedPreAuthOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for encrypted pre-authorisations.
        ''' </summary>
        Private Sub OnIssueEncryptedPreAuthOperationCompleted(ByVal arg As Object)
            If (Not (Me.IssueEncryptedPreAuthCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' IssueEncryptedPreAuthCompletedEventArgs receives the raw completion data.
                RaiseEvent IssueEncryptedPreAuthCompleted(Me, New IssueEncryptedPreAuthCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssuePostAut"& _ 
            "h", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssuePostAuth(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strReferenceCode As String, ByVal strAmount As String, ByVal strAllowDuplicates As String) As RetailTransactionStatusInfo1
            ' This carries both strOrderNumber and strReferenceCode. The amount comes after the
            ' reference code, not after the order number.
            Dim results() As Object = Me.Invoke("IssuePostAuth", New Object() {strName, strSiteId, strKey, strOrderNumber, strReferenceCode, strAmount, strAllowDuplicates})
            ' A post-authorisation returns the ordinary status type. The amount sent may differ
            ' from the earlier authorised amount; this code does not compare them.
            Return CType(results(0),RetailTransactionStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssuePostAuthAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strReferenceCode As String, ByVal strAmount As String, ByVal strAllowDuplicates As String)
            ' Forwards seven values, with strReferenceCode ahead of strAmount, and Nothing as
            ' userState.
            Me.IssuePostAuthAsync(strName, strSiteId, strKey, strOrderNumber, strReferenceCode, strAmount, strAllowDuplicates, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssuePostAuthAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strReferenceCode As String, ByVal strAmount As String, ByVal strAllowDuplicates As String, ByVal userState As Object)
            ' First-use guard for the post-authorisation delegate.
            If (Me.IssuePostAuthOperationCompleted Is Nothing) Then
                Me.IssuePostAuthOperationCompleted = AddressOf Me.OnIssuePostAuthOperationCompleted
            End If
            ' Order matters: strReferenceCode is fifth and strAmount sixth. For example, if the
            ' amount were moved up to fifth place, it would be sent as the reference code.
            Me.InvokeAsync("IssuePostAuth", New Object() {strName, strSiteId, strKey, strOrderNumber, strReferenceCode, strAmount, strAllowDuplicates}, Me.IssuePostAuthOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for post-authorisations.
        ''' </summary>
        Private Sub OnIssuePostAuthOperationCompleted(ByVal arg As Object)
            If (Not (Me.IssuePostAuthCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises IssuePostAuthCompleted with this proxy as sender.
                RaiseEvent IssuePostAuthCompleted(Me, New IssuePostAuthCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueKeyedEB"& _ 
            "TFoodStampSale", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueKeyedEBTFoodStampSale(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strCardHolder As String, ByVal strSurchargeDetail As String, ByVal strAllowDuplicates As String) As RetailEBTStatusInfo1
            ' This returns RetailEBTStatusInfo1. The PIN block and key serial number follow the
            ' expiry date, and strCardHolder comes after them, not before as in the keyed credit
            ' calls.
            Dim results() As Object = Me.Invoke("IssueKeyedEBTFoodStampSale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strPAN, strExpDate, strPINBlock, strKeySerialNumber, strCardHolder, strSurchargeDetail, strAllowDuplicates})
            ' EBT calls cast to RetailEBTStatusInfo1. Code moving from a credit sale to an EBT
            ' sale has to change the result type it expects.
            Return CType(results(0),RetailEBTStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueKeyedEBTFoodStampSaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strCardHolder As String, ByVal strSurchargeDetail As String, ByVal strAllowDuplicates As String)
            ' Forwards twelve values with Nothing as userState. strCardHolder comes after the PIN
            ' fields, as in the blocking call.
            Me.IssueKeyedEBTFoodStampSaleAsync(strName, strSiteId, strKey, strOrderNumber, strAmount, strPAN, strExpDate, strPINBlock, strKeySerialNumber, strCardHolder, strSurchargeDetail, strAllowDuplicates, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueKeyedEBTFoodStampSaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strCardHolder As String, ByVal strSurchargeDetail As String, ByVal strAllowDuplicates As String, ByVal userState As Object)
            ' First-use guard for the keyed food-stamp sale delegate.
            If (Me.IssueKeyedEBTFoodStampSaleOperationCompleted Is Nothing) Then
                Me.IssueKeyedEBTFoodStampSaleOperationCompleted = AddressOf Me.OnIssueKeyedEBTFoodStampSaleOperationCompleted
            End If
            ' Twelve values in the order of IssueKeyedEBTFoodStampSale. strSurchargeDetail is one
            ' string, passed as given.
            Me.InvokeAsync("IssueKeyedEBTFoodStampSale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strPAN, strExpDate, strPINBlock, strKeySerialNumber, strCardHolder, strSurchargeDetail, strAllowDuplicates}, Me.IssueKeyedEBTFoodStampSaleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for keyed food-stamp sales.
        ''' </summary>
        Private Sub OnIssueKeyedEBTFoodStampSaleOperationCompleted(ByVal arg As Object)
            If (Not (Me.IssueKeyedEBTFoodStampSaleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the keyed food-stamp event. Its arguments carry the EBT result, not a
                ' transaction status.
                RaiseEvent IssueKeyedEBTFoodStampSaleCompleted(Me, New IssueKeyedEBTFoodStampSaleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueSwipedE"& _ 
            "BTFoodStampSale", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueSwipedEBTFoodStampSale(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strOverrideCardHolder As String, ByVal strSurchargeDetail As String, ByVal strAllowDuplicates As String) As RetailEBTStatusInfo1
            ' The swiped EBT calls name the card holder argument strOverrideCardHolder, and it
            ' goes out under that element name. Renaming the parameter to match the keyed calls
            ' would change the request.
            Dim results() As Object = Me.Invoke("IssueSwipedEBTFoodStampSale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, strPINBlock, strKeySerialNumber, strOverrideCardHolder, strSurchargeDetail, strAllowDuplicates})
            ' Returns RetailEBTStatusInfo1, like every EBT call in this class.
            Return CType(results(0),RetailEBTStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueSwipedEBTFoodStampSaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strOverrideCardHolder As String, ByVal strSurchargeDetail As String, ByVal strAllowDuplicates As String)
            ' Forwards eleven values, including strOverrideCardHolder under its own name, with
            ' Nothing as userState.
            Me.IssueSwipedEBTFoodStampSaleAsync(strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, strPINBlock, strKeySerialNumber, strOverrideCardHolder, strSurchargeDetail, strAllowDuplicates, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueSwipedEBTFoodStampSaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strOverrideCardHolder As String, ByVal strSurchargeDetail As String, ByVal strAllowDuplicates As String, ByVal userState As Object)
            ' The swiped food-stamp delegate is created once per instance.
            If (Me.IssueSwipedEBTFoodStampSaleOperationCompleted Is Nothing) Then
                Me.IssueSwipedEBTFoodStampSaleOperationCompleted = AddressOf Me.OnIssueSwipedEBTFoodStampSaleOperationCompleted
            End If
            ' Eleven values. strOverrideCardHolder sits ninth, after strKeySerialNumber and before
            ' strSurchargeDetail, matching IssueSwipedEBTFoodStampSale.
            Me.InvokeAsync("IssueSwipedEBTFoodStampSale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, strPINBlock, strKeySerialNumber, strOverrideCardHolder, strSurchargeDetail, strAllowDuplicates}, Me.IssueSwipedEBTFoodStampSaleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for swiped food-stamp sales.
        ''' </summary>
        Private Sub OnIssueSwipedEBTFoodStampSaleOperationCompleted(ByVal arg As Object)
            If (Not (Me.IssueSwipedEBTFoodStampSaleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' IssueSwipedEBTFoodStampSaleCompletedEventArgs receives the unchanged completion
                ' data.
                RaiseEvent IssueSwipedEBTFoodStampSaleCompleted(Me, New IssueSwipedEBTFoodStampSaleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueKeyedEB"& _ 
            "TFoodStampRefund", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueKeyedEBTFoodStampRefund(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strCardHolder As String, ByVal strSurchargeDetail As String) As RetailEBTStatusInfo1
            ' This has the same values as the keyed food-stamp sale, without strAllowDuplicates.
            Dim results() As Object = Me.Invoke("IssueKeyedEBTFoodStampRefund", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strPAN, strExpDate, strPINBlock, strKeySerialNumber, strCardHolder, strSurchargeDetail})
            ' Refunds on EBT also return RetailEBTStatusInfo1, not the transaction status used by
            ' credit refunds.
            Return CType(results(0),RetailEBTStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueKeyedEBTFoodStampRefundAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strCardHolder As String, ByVal strSurchargeDetail As String)
            ' Forwards eleven values with Nothing as userState.
            Me.IssueKeyedEBTFoodStampRefundAsync(strName, strSiteId, strKey, strOrderNumber, strAmount, strPAN, strExpDate, strPINBlock, strKeySerialNumber, strCardHolder, strSurchargeDetail, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueKeyedEBTFoodStampRefundAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strCardHolder As String, ByVal strSurchargeDetail As String, ByVal userState As Object)
            ' First-use guard for the keyed food-stamp refund delegate.
            If (Me.IssueKeyedEBTFoodStampRefundOperationCompleted Is Nothing) Then
                Me.IssueKeyedEBTFoodStampRefundOperationCompleted = AddressOf Me.OnIssueKeyedEBTFoodStampRefundOperationCompleted
            End If
            ' Eleven values, with strSurchargeDetail last because there is no duplicate flag on
            ' this refund.
            Me.InvokeAsync("IssueKeyedEBTFoodStampRefund", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strPAN, strExpDate, strPINBlock, strKeySerialNumber, strCardHolder, strSurchargeDetail}, Me.IssueKeyedEBTFoodStampRefundOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for keyed food-stamp refunds.
        ''' </summary>
        Private Sub OnIssueKeyedEBTFoodStampRefundOperationCompleted(ByVal arg As Object)
            If (Not (Me.IssueKeyedEBTFoodStampRefundCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises IssueKeyedEBTFoodStampRefundCompleted with the completion data as
                ' received.
                RaiseEvent IssueKeyedEBTFoodStampRefundCompleted(Me, New IssueKeyedEBTFoodStampRefundCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueSwipedEB"& _ 
            "TFoodStampRefund", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueSwipedEBTFoodStampRefund(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strOverrideCardHolder As String, ByVal strSurchargeDetail As String) As RetailEBTStatusInfo1
            ' This has the same values as the swiped food-stamp sale, without strAllowDuplicates.
            Dim results() As Object = Me.Invoke("IssueSwipedEBTFoodStampRefund", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, strPINBlock, strKeySerialNumber, strOverrideCardHolder, strSurchargeDetail})
            ' Same EBT result type as the other food-stamp calls.
            Return CType(results(0),RetailEBTStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueSwipedEBTFoodStampRefundAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strOverrideCardHolder As String, ByVal strSurchargeDetail As String)
            ' Forwards ten values with Nothing as userState.
            Me.IssueSwipedEBTFoodStampRefundAsync(strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, strPINBlock, strKeySerialNumber, strOverrideCardHolder, strSurchargeDetail, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueSwipedEBTFoodStampRefundAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strOverrideCardHolder As String, ByVal strSurchargeDetail As String, ByVal userState As Object)
            ' The swiped food-stamp refund delegate is created here on first use.
            If (Me.IssueSwipedEBTFoodStampRefundOperationCompleted Is Nothing) Then
                Me.IssueSwipedEBTFoodStampRefundOperationCompleted = AddressOf Me.OnIssueSwipedEBTFoodStampRefundOperationCompleted
            End If
            ' Ten values, ending with strSurchargeDetail. The card holder still goes out as
            ' strOverrideCardHolder, as in the swiped sale.
            Me.InvokeAsync("IssueSwipedEBTFoodStampRefund", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, strPINBlock, strKeySerialNumber, strOverrideCardHolder, strSurchargeDetail}, Me.IssueSwipedEBTFoodStampRefundOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for swiped food-stamp refunds.
        ''' </summary>
        Private Sub OnIssueSwipedEBTFoodStampRefundOperationCompleted(ByVal arg As Object)
            If (Not (Me.IssueSwipedEBTFoodStampRefundCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' IssueSwipedEBTFoodStampRefundCompletedEventArgs gets the full Results array and
                ' the outcome flags.
                RaiseEvent IssueSwipedEBTFoodStampRefundCompleted(Me, New IssueSwipedEBTFoodStampRefundCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueKeyedEB"& _ 
            "TCashBenefitSale", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueKeyedEBTCashBenefitSale(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strCardHolder As String, ByVal strSurchargeDetail As String, ByVal strCashbackInfo As String, ByVal strAllowDuplicates As String) As RetailEBTStatusInfo1
            ' strCashbackInfo sits between strSurchargeDetail and strAllowDuplicates. Otherwise
            ' the values are the same as the keyed food-stamp sale.
            Dim results() As Object = Me.Invoke("IssueKeyedEBTCashBenefitSale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strPAN, strExpDate, strPINBlock, strKeySerialNumber, strCardHolder, strSurchargeDetail, strCashbackInfo, strAllowDuplicates})
            ' The cash-benefit sale returns the EBT status type, like the food-stamp calls.
            Return CType(results(0),RetailEBTStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueKeyedEBTCashBenefitSaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strCardHolder As String, ByVal strSurchargeDetail As String, ByVal strCashbackInfo As String, ByVal strAllowDuplicates As String)
            ' Forwards thirteen values with Nothing as userState.
            Me.IssueKeyedEBTCashBenefitSaleAsync(strName, strSiteId, strKey, strOrderNumber, strAmount, strPAN, strExpDate, strPINBlock, strKeySerialNumber, strCardHolder, strSurchargeDetail, strCashbackInfo, strAllowDuplicates, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueKeyedEBTCashBenefitSaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strCardHolder As String, ByVal strSurchargeDetail As String, ByVal strCashbackInfo As String, ByVal strAllowDuplicates As String, ByVal userState As Object)
            ' First-use guard for the keyed cash-benefit delegate.
            If (Me.IssueKeyedEBTCashBenefitSaleOperationCompleted Is Nothing) Then
                Me.IssueKeyedEBTCashBenefitSaleOperationCompleted = AddressOf Me.OnIssueKeyedEBTCashBenefitSaleOperationCompleted
            End If
            ' Thirteen values, in the same order as IssueKeyedEBTCashBenefitSale. If
            ' strCashbackInfo were left out, strAllowDuplicates would shift into its place and be
            ' sent under the wrong element.
            Me.InvokeAsync("IssueKeyedEBTCashBenefitSale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strPAN, strExpDate, strPINBlock, strKeySerialNumber, strCardHolder, strSurchargeDetail, strCashbackInfo, strAllowDuplicates}, Me.IssueKeyedEBTCashBenefitSaleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for keyed cash-benefit sales.
        ''' </summary>
        Private Sub OnIssueKeyedEBTCashBenefitSaleOperationCompleted(ByVal arg As Object)
            If (Not (Me.IssueKeyedEBTCashBenefitSaleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises IssueKeyedEBTCashBenefitSaleCompleted with this proxy as sender.
                RaiseEvent IssueKeyedEBTCashBenefitSaleCompleted(Me, New IssueKeyedEBTCashBenefitSaleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueSwipedE"& _ 
            "BTCashBenefitSale", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueSwipedEBTCashBenefitSale(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strOverrideCardHolder As String, ByVal strSurchargeDetail As String, ByVal strCashbackInfo As String, ByVal strAllowDuplicates As String) As RetailEBTStatusInfo1
            ' strCashbackInfo sits between strSurchargeDetail and strAllowDuplicates. Otherwise
            ' the values are the same as the swiped food-stamp sale.
            Dim results() As Object = Me.Invoke("IssueSwipedEBTCashBenefitSale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, strPINBlock, strKeySerialNumber, strOverrideCardHolder, strSurchargeDetail, strCashbackInfo, strAllowDuplicates})
            ' Returns RetailEBTStatusInfo1, as the keyed cash-benefit sale does.
            Return CType(results(0),RetailEBTStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueSwipedEBTCashBenefitSaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strOverrideCardHolder As String, ByVal strSurchargeDetail As String, ByVal strCashbackInfo As String, ByVal strAllowDuplicates As String)
            ' Forwards twelve values with Nothing as userState.
            Me.IssueSwipedEBTCashBenefitSaleAsync(strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, strPINBlock, strKeySerialNumber, strOverrideCardHolder, strSurchargeDetail, strCashbackInfo, strAllowDuplicates, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueSwipedEBTCashBenefitSaleAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strAmount As String, ByVal strTrackData As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strOverrideCardHolder As String, ByVal strSurchargeDetail As String, ByVal strCashbackInfo As String, ByVal strAllowDuplicates As String, ByVal userState As Object)
            ' The swiped cash-benefit delegate is built once per instance.
            If (Me.IssueSwipedEBTCashBenefitSaleOperationCompleted Is Nothing) Then
                Me.IssueSwipedEBTCashBenefitSaleOperationCompleted = AddressOf Me.OnIssueSwipedEBTCashBenefitSaleOperationCompleted
            End If
            ' Twelve values. strOverrideCardHolder, strSurchargeDetail, strCashbackInfo and
            ' strAllowDuplicates close the list in that order, as in
            ' IssueSwipedEBTCashBenefitSale.
            Me.InvokeAsync("IssueSwipedEBTCashBenefitSale", New Object() {strName, strSiteId, strKey, strOrderNumber, strAmount, strTrackData, strPINBlock, strKeySerialNumber, strOverrideCardHolder, strSurchargeDetail, strCashbackInfo, strAllowDuplicates}, Me.IssueSwipedEBTCashBenefitSaleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for swiped cash-benefit sales.
        ''' </summary>
        Private Sub OnIssueSwipedEBTCashBenefitSaleOperationCompleted(ByVal arg As Object)
            If (Not (Me.IssueSwipedEBTCashBenefitSaleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The completion data passes unchanged into
                ' IssueSwipedEBTCashBenefitSaleCompletedEventArgs.
                RaiseEvent IssueSwipedEBTCashBenefitSaleCompleted(Me, New IssueSwipedEBTCashBenefitSaleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueKeyedEB"& _ 
            "TBalanceCheck", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueKeyedEBTBalanceCheck(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strBasisType As String) As RetailEBTStatusInfo1
            ' No amount is sent. strBasisType is the last value and is passed exactly as given.
            Dim results() As Object = Me.Invoke("IssueKeyedEBTBalanceCheck", New Object() {strName, strSiteId, strKey, strOrderNumber, strPAN, strExpDate, strPINBlock, strKeySerialNumber, strBasisType})
            ' A balance check returns the same EBT status type as the EBT sales. The status is the
            ' only place a balance can come back, since no amount is sent.
            Return CType(results(0),RetailEBTStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueKeyedEBTBalanceCheckAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strBasisType As String)
            ' Forwards nine values with Nothing as userState.
            Me.IssueKeyedEBTBalanceCheckAsync(strName, strSiteId, strKey, strOrderNumber, strPAN, strExpDate, strPINBlock, strKeySerialNumber, strBasisType, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueKeyedEBTBalanceCheckAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strPAN As String, ByVal strExpDate As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strBasisType As String, ByVal userState As Object)
            ' First-use guard for the keyed balance check delegate.
            If (Me.IssueKeyedEBTBalanceCheckOperationCompleted Is Nothing) Then
                Me.IssueKeyedEBTBalanceCheckOperationCompleted = AddressOf Me.OnIssueKeyedEBTBalanceCheckOperationCompleted
            End If
            ' Nine values. strOrderNumber is still sent even though there is no amount, and strPAN
            ' follows it directly.
            Me.InvokeAsync("IssueKeyedEBTBalanceCheck", New Object() {strName, strSiteId, strKey, strOrderNumber, strPAN, strExpDate, strPINBlock, strKeySerialNumber, strBasisType}, Me.IssueKeyedEBTBalanceCheckOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for keyed balance checks.
        ''' </summary>
        Private Sub OnIssueKeyedEBTBalanceCheckOperationCompleted(ByVal arg As Object)
            If (Not (Me.IssueKeyedEBTBalanceCheckCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises IssueKeyedEBTBalanceCheckCompleted with the unchanged completion data.
                RaiseEvent IssueKeyedEBTBalanceCheckCompleted(Me, New IssueKeyedEBTBalanceCheckCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail/IssueSwipedE"& _ 
            "BTBalanceCheck", RequestNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", ResponseNamespace:="http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IssueSwipedEBTBalanceCheck(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strTrackData As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strBasisType As String) As RetailEBTStatusInfo1
            ' There is no amount and no card number. The track data takes the place of strPAN and
            ' strExpDate, and strBasisType stays last.
            Dim results() As Object = Me.Invoke("IssueSwipedEBTBalanceCheck", New Object() {strName, strSiteId, strKey, strOrderNumber, strTrackData, strPINBlock, strKeySerialNumber, strBasisType})
            ' Returns RetailEBTStatusInfo1, the same type as the keyed balance check.
            Return CType(results(0),RetailEBTStatusInfo1)
        End Function
        
        '''<remarks/>
        Public Overloads Sub IssueSwipedEBTBalanceCheckAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strTrackData As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strBasisType As String)
            ' Forwards eight values with Nothing as userState.
            Me.IssueSwipedEBTBalanceCheckAsync(strName, strSiteId, strKey, strOrderNumber, strTrackData, strPINBlock, strKeySerialNumber, strBasisType, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IssueSwipedEBTBalanceCheckAsync(ByVal strName As String, ByVal strSiteId As String, ByVal strKey As String, ByVal strOrderNumber As String, ByVal strTrackData As String, ByVal strPINBlock As String, ByVal strKeySerialNumber As String, ByVal strBasisType As String, ByVal userState As Object)
            ' The swiped balance check delegate is created on first use.
            If (Me.IssueSwipedEBTBalanceCheckOperationCompleted Is Nothing) Then
                Me.IssueSwipedEBTBalanceCheckOperationCompleted = AddressOf Me.OnIssueSwipedEBTBalanceCheckOperationCompleted
            End If
            ' Eight values, in the order of IssueSwipedEBTBalanceCheck: the three credentials,
            ' then strOrderNumber, strTrackData, strPINBlock, strKeySerialNumber and strBasisType.
            Me.InvokeAsync("IssueSwipedEBTBalanceCheck", New Object() {strName, strSiteId, strKey, strOrderNumber, strTrackData, strPINBlock, strKeySerialNumber, strBasisType}, Me.IssueSwipedEBTBalanceCheckOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for swiped balance checks, the last of the per-operation callbacks.
        ''' </summary>
        Private Sub OnIssueSwipedEBTBalanceCheckOperationCompleted(ByVal arg As Object)
            If (Not (Me.IssueSwipedEBTBalanceCheckCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' IssueSwipedEBTBalanceCheckCompletedEventArgs receives the Results array, the
                ' error, the cancel flag and the caller's state.
                RaiseEvent IssueSwipedEBTBalanceCheckCompleted(Me, New IssueSwipedEBTBalanceCheckCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' The base method is protected; this public wrapper is what lets callers cancel. Pass
            ' the same userState object that was given to the matching Async call. Because this is
            ' Shadows, it cannot be reached through a base-typed reference.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an address counts as local for the credential rules. Only a host named
        ''' localhost, in any letter case, on port 1024 or above qualifies. When the address has no
        ''' port, the scheme default is used, so a plain http localhost address (port 80) or an
        ''' https one (443) is not local. A loopback address written as digits is not local either.
        ''' Nothing returns false before any Uri is built.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing gives false. A missing address therefore leaves credentials at their default
            ' here instead of failing in the Uri constructor.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' Returning false for a missing address sends the constructor down its Else
                ' branch, which marks the credentials as explicit and leaves them off.
                Return false
            End If
            ' New Uri throws UriFormatException for relative or malformed text. The constructor
            ' always passes its address through here. The Url setter checks a new value only when
            ' the current address is local and credentials were not set explicitly, because
            ' AndAlso stops at the first false test.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' For example, localhost on port 8080 gives true, while localhost on port 80 or any
            ' other host on port 8080 gives false.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                ' For example, localhost on port 1024 gives true, because the test is greater than
                ' or equal, while port 1023 gives false. LOCALHOST matches too, since case is
                ' ignored. No name lookup is done, so only this exact host name counts.
                Return true
            End If
            ' Every other address ends here, ordinary remote hosts included. For the Url setter,
            ' false on the new address is what allows it to drop credentials the constructor
            ' turned on.
            Return false
        End Function
    End Class
    
End Namespace
