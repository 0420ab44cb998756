Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.lansavia
	
	''' <summary>
	''' The binding name and namespace in these attributes must agree with the service's description
	''' for requests to be recognised. DebuggerStepThrough makes the debugger step over all members
	''' of this class.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Web.Services.WebServiceBindingAttribute(Name:="Service1Soap", [Namespace]:="http://tempuri.org/")>  _
	Public Class Service1
		Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
		
		''' <summary>
		''' One completion delegate per operation. Each stays Nothing until that operation is first
		''' started asynchronously.
		''' </summary>
		Private HelloWorldOperationCompleted As System.Threading.SendOrPostCallback
		
		''' <summary>
		''' Holds the header object sent with the operations marked with SoapHeaderAttribute.
		''' Operations without that attribute never send it.
		''' </summary>
		Private AuthHeaderValueField As AuthHeader
		
		''' <summary>
		''' Only SendMailwithAttachmentAsync writes and reads this field, and its target is
		''' OnSendMailwithAttachmentOperationCompleted. The synchronous SendMailwithAttachment never
		''' touches it, so an instance that only makes blocking calls keeps it Nothing for its whole
		''' life.
		''' </summary>
		Private SendMailwithAttachmentOperationCompleted As System.Threading.SendOrPostCallback
		
		Private SendMailOperationCompleted As System.Threading.SendOrPostCallback
		
		Private GetSrvDateOperationCompleted As System.Threading.SendOrPostCallback
		
		Private CheckLicPeriodOperationCompleted As System.Threading.SendOrPostCallback
		
		Private CheckSrvOperationCompleted As System.Threading.SendOrPostCallback
		
		Private SendAllMailOperationCompleted As System.Threading.SendOrPostCallback
		
		''' <summary>
		''' This belongs to the SendAllMail_WithTable operation, which returns nothing, so its
		''' handler raises the event with plain completion arguments and no result. Only the Async
		''' method links this field, its handler and its event, so renaming the operation means
		''' keeping all of them in step by hand.
		''' </summary>
		Private SendAllMail_WithTableOperationCompleted As System.Threading.SendOrPostCallback
		
		Private AddAllMailsOperationCompleted As System.Threading.SendOrPostCallback
		
		Private getClientOperationCompleted As System.Threading.SendOrPostCallback
		
		Private InsertbVATFeedBackOperationCompleted As System.Threading.SendOrPostCallback
		
		Private InsertDemoFeedbackOperationCompleted As System.Threading.SendOrPostCallback
		
		Private getBalanceSMSOperationCompleted As System.Threading.SendOrPostCallback
		
		Private newgetBalanceSMSOperationCompleted As System.Threading.SendOrPostCallback
		
		Private SendBulkSMSWithoutDeleteOperationCompleted As System.Threading.SendOrPostCallback
		
		Private SendBulkSMSWithoutDeletenewOperationCompleted As System.Threading.SendOrPostCallback
		
		Private ActivateSenderIDOperationCompleted As System.Threading.SendOrPostCallback
		
		Private SendBulkSMSOperationCompleted As System.Threading.SendOrPostCallback
		
		Private SendPendingSMSNewOperationCompleted As System.Threading.SendOrPostCallback
		
		Private SendPendingSMSOperationCompleted As System.Threading.SendOrPostCallback
		
		Private GetPendingSMSOperationCompleted As System.Threading.SendOrPostCallback
		
		Private newGetPendingSMSOperationCompleted As System.Threading.SendOrPostCallback
		
		Private UpdateSMSCreditOperationCompleted As System.Threading.SendOrPostCallback
		
		Private getReportDateWiseOperationCompleted As System.Threading.SendOrPostCallback
		
		''' <summary>
		''' This serves the three-argument getReportDateWise overload, whose async methods are named
		''' getReportDateWise1Async. The four-argument overload uses
		''' getReportDateWiseOperationCompleted, so the two forms never share a callback and their
		''' completions go to different events.
		''' </summary>
		Private getReportDateWise1OperationCompleted As System.Threading.SendOrPostCallback
		
		Private getReportMobileNumberwiseOperationCompleted As System.Threading.SendOrPostCallback
		
		''' <summary>
		''' This serves the two-argument getReportMobileNumberwise overload, registered as
		''' getReportMobileNumberwise1. The three-argument form with Place keeps its own field
		''' above, so replies to the two forms reach different handlers and different events.
		''' </summary>
		Private getReportMobileNumberwise1OperationCompleted As System.Threading.SendOrPostCallback
		
		Private getReportTextwiseOperationCompleted As System.Threading.SendOrPostCallback
		
		Private getReportTextwise1OperationCompleted As System.Threading.SendOrPostCallback
		
		Private getReportNameWiseOperationCompleted As System.Threading.SendOrPostCallback
		
		Private getReportNameWise1OperationCompleted As System.Threading.SendOrPostCallback
		
		Private IsValidUserOperationCompleted As System.Threading.SendOrPostCallback
		
		Private IsValidUserDVATOperationCompleted As System.Threading.SendOrPostCallback
		
		Private NewIsValidUserOperationCompleted As System.Threading.SendOrPostCallback
		
		Private getEventCalanderOperationCompleted As System.Threading.SendOrPostCallback
		
		Private getEventMasterOperationCompleted As System.Threading.SendOrPostCallback
		
		Private ActivateSMSServiceDealerOperationCompleted As System.Threading.SendOrPostCallback
		
		Private test11OperationCompleted As System.Threading.SendOrPostCallback
		
		Private setDNDSMSServiceOperationCompleted As System.Threading.SendOrPostCallback
		
		Private removeDNDSMSServiceOperationCompleted As System.Threading.SendOrPostCallback
		
		Private getAllDNDActivatedCompanyOperationCompleted As System.Threading.SendOrPostCallback
		
		Private CheckLastRegistrationOperationCompleted As System.Threading.SendOrPostCallback
		
		Private CheckCDKeyOperationCompleted As System.Threading.SendOrPostCallback
		
		Private testSMSOperationCompleted As System.Threading.SendOrPostCallback
		
		Private getDomainDetailOperationCompleted As System.Threading.SendOrPostCallback
		
		Private getManOperationCompleted As System.Threading.SendOrPostCallback
		
		Private getSMSSenderNameOperationCompleted As System.Threading.SendOrPostCallback
		
		Private setSMSSenderNameOperationCompleted As System.Threading.SendOrPostCallback
		
		Private DeleteSMSSenderNameOperationCompleted As System.Threading.SendOrPostCallback
		
		Private getPayrollActivationDateOperationCompleted As System.Threading.SendOrPostCallback
		
		''' <summary>
		''' This is the last of the per-operation delegate fields. Adding an operation to this class
		''' means adding a field like this, an event, a synchronous method, two Async overloads and
		''' a completion handler. The Invoke key and the matching names are all that tie them
		''' together.
		''' </summary>
		Private CalculateTaxOperationCompleted As System.Threading.SendOrPostCallback
		
		''' <summary>
		''' False only while the constructor's own choice of default credentials is in force. True
		''' after any caller sets UseDefaultCredentials, or when the starting address was not local.
		''' </summary>
		Private useDefaultCredentialsSetExplicitly As Boolean
		
		''' <summary>
		''' The steps run in a fixed order. The address is stored first so that Me.Url has a value,
		''' and the local test then sets the credential state from it. A setting that is not an
		''' absolute URI makes that test throw, so construction fails rather than leaving an
		''' instance with an address it cannot parse. A setting that is Nothing counts as not local
		''' and takes the Else branch.
		''' </summary>
		Public Sub New()
			' The base constructor has to finish before anything else runs. The Url setter called
			' next reads MyBase.Url, and the local branch writes MyBase.UseDefaultCredentials
			' through the shadowing property, so both need the base state in place first.
			MyBase.New
			' This assignment runs the shadowing Url setter. MyBase.Url has not been given an
			' address yet, so the local test on the old value is false and no credential change
			' happens here. The address is read from application settings, so each installation
			' can point elsewhere without a code change.
			Me.Url = My.MySettings.Default.WebGSTUtil_com_lansavia_Service1
			' The local test runs before anything else touches credentials. The URL counts as
			' local only when its host is the text localhost, in any letter case, and its port is
			' 1024 or higher. Only then are the current Windows credentials sent.
			If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
				' This assignment goes through the shadowing UseDefaultCredentials property
				' further down. Its setter also marks the choice as explicit, which is why the
				' next line resets the flag.
				Me.UseDefaultCredentials = true
				' This line has to come after the one above. That setter has just set the explicit
				' flag to true, and this clears it again. With the flag false, a later Url change
				' to a non-local address can still turn default credentials off. If the two lines
				' were swapped, the flag would stay true and default credentials would stay on for
				' every later address.
				Me.useDefaultCredentialsSetExplicitly = false
			Else
				' A non-local starting address counts as an explicit credential choice. Because of
				' that, the Url setter never changes credentials for an instance built this way,
				' whatever addresses it later receives.
				Me.useDefaultCredentialsSetExplicitly = true
			End If
		End Sub
		
		''' <summary>
		''' The name of this property is the string given to every SoapHeaderAttribute in this
		''' class. Renaming it without changing those strings breaks header lookup on the first call
		''' to a method that uses it. The value is read when each call is made, so assign it before
		''' calling.
		''' </summary>
		Public Property AuthHeaderValue() As AuthHeader
			Get
				' This returns the stored header object, or Nothing until a caller assigns one.
				' The constructor never sets this field.
				Return Me.AuthHeaderValueField
			End Get
			Set
				' The setter stores whatever it is given, Nothing included, without validation,
				' and changing it contacts nothing. Its effect shows only in later calls to
				' operations marked with the header attribute.
				Me.AuthHeaderValueField = value
			End Set
		End Property
		
		''' <summary>
		''' This property is declared with Shadows, not Overrides, so the credential check in the
		''' setter runs only when the object is used through a variable of this class. Code holding
		''' it as SoapHttpClientProtocol sets the base address directly and leaves credentials as
		''' they are.
		''' </summary>
		Public Shadows Property Url() As String
			Get
				' The getter adds no logic. It returns what was last stored in the base class, so
				' it reflects addresses set through either the shadowing property or the base
				' property.
				Return MyBase.Url
			End Get
			Set
				' Default credentials are switched off only when all three conditions hold. The
				' old address is local, the constructor turned credentials on rather than a
				' caller, and the new address is not local. Example: moving from localhost on port
				' 8080 to a remote host clears them. Moving from localhost on port 8080 to
				' localhost on port 80 also clears them, because ports below 1024 do not count as
				' local.
				If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
							AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
							AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
					' This writes the base property directly rather than the shadowing one, so the
					' explicit flag stays false. A later move back to a local address therefore
					' leaves credentials off rather than restoring them.
					MyBase.UseDefaultCredentials = false
				End If
				' The address is stored only after the check, because the check reads the old
				' address from MyBase.Url. Storing it first would compare the new address with
				' itself.
				MyBase.Url = value
			End Set
		End Property
		
		''' <summary>
		''' This shadows the base property, so it does not override it. A caller holding this object
		''' through a variable typed as the base class reaches the base property directly and does
		''' not set the explicit flag.
		''' </summary>
		Public Shadows Property UseDefaultCredentials() As Boolean
			Get
				' The Url setter can switch credentials off by writing the base property directly.
				' Because of that, this getter can return False even when no caller has ever
				' assigned the property.
				Return MyBase.UseDefaultCredentials
			End Get
			Set
				' The base property is written first and the flag second, and both happen on every
				' assignment, even when the new value equals the current one.
				MyBase.UseDefaultCredentials = value
				' Once any caller sets credentials through this class, the Url setter stops
				' adjusting them, for both true and false.
				Me.useDefaultCredentialsSetExplicitly = true
			End Set
		End Property
		
		''' <summary>
		''' Each completion event is raised only from its matching On...OperationCompleted handler,
		''' after an Async call finishes.
		''' </summary>
		Public Event HelloWorldCompleted As HelloWorldCompletedEventHandler
		
		''' <summary>
		''' As with every completion event here, handlers run through the SynchronizationContext
		''' captured by the Async call. Where none was current, as in a console or service host,
		''' they run on a thread-pool thread, so handlers that touch shared state must allow for
		''' that.
		''' </summary>
		Public Event SendMailwithAttachmentCompleted As SendMailwithAttachmentCompletedEventHandler
		
		Public Event SendMailCompleted As SendMailCompletedEventHandler
		
		Public Event GetSrvDateCompleted As GetSrvDateCompletedEventHandler
		
		Public Event CheckLicPeriodCompleted As CheckLicPeriodCompletedEventHandler
		
		Public Event CheckSrvCompleted As CheckSrvCompletedEventHandler
		
		''' <summary>
		''' This event is raised with plain AsyncCompletedEventArgs, so handlers get no Result to
		''' read. The same holds for the other operations without a return value:
		''' SendAllMail_WithTable, AddAllMails, the two feedback inserts, the three bulk SMS sends
		''' and the two pending SMS sends.
		''' </summary>
		Public Event SendAllMailCompleted As SendAllMailCompletedEventHandler
		
		Public Event SendAllMail_WithTableCompleted As SendAllMail_WithTableCompletedEventHandler
		
		Public Event AddAllMailsCompleted As AddAllMailsCompletedEventHandler
		
		Public Event getClientCompleted As getClientCompletedEventHandler
		
		Public Event InsertbVATFeedBackCompleted As InsertbVATFeedBackCompletedEventHandler
		
		Public Event InsertDemoFeedbackCompleted As InsertDemoFeedbackCompletedEventHandler
		
		''' <summary>
		''' None of these events is raised by the synchronous methods. getBalanceSMS, for example,
		''' returns its Double directly, and this event fires only for calls started with
		''' getBalanceSMSAsync.
		''' </summary>
		Public Event getBalanceSMSCompleted As getBalanceSMSCompletedEventHandler
		
		Public Event newgetBalanceSMSCompleted As newgetBalanceSMSCompletedEventHandler
		
		Public Event SendBulkSMSWithoutDeleteCompleted As SendBulkSMSWithoutDeleteCompletedEventHandler
		
		Public Event SendBulkSMSWithoutDeletenewCompleted As SendBulkSMSWithoutDeletenewCompletedEventHandler
		
		Public Event ActivateSenderIDCompleted As ActivateSenderIDCompletedEventHandler
		
		Public Event SendBulkSMSCompleted As SendBulkSMSCompletedEventHandler
		
		Public Event SendPendingSMSNewCompleted As SendPendingSMSNewCompletedEventHandler
		
		Public Event SendPendingSMSCompleted As SendPendingSMSCompletedEventHandler
		
		Public Event GetPendingSMSCompleted As GetPendingSMSCompletedEventHandler
		
		Public Event newGetPendingSMSCompleted As newGetPendingSMSCompletedEventHandler
		
		Public Event UpdateSMSCreditCompleted As UpdateSMSCreditCompletedEventHandler
		
		Public Event getReportDateWiseCompleted As getReportDateWiseCompletedEventHandler
		
		''' <summary>
		''' This event and the other three ending in 1Completed belong to the overloads registered
		''' by MessageName. A handler attached to getReportDateWiseCompleted never sees replies to
		''' getReportDateWise1Async, so code that uses both forms must subscribe to both events.
		''' </summary>
		Public Event getReportDateWise1Completed As getReportDateWise1CompletedEventHandler
		
		Public Event getReportMobileNumberwiseCompleted As getReportMobileNumberwiseCompletedEventHandler
		
		Public Event getReportMobileNumberwise1Completed As getReportMobileNumberwise1CompletedEventHandler
		
		Public Event getReportTextwiseCompleted As getReportTextwiseCompletedEventHandler
		
		Public Event getReportTextwise1Completed As getReportTextwise1CompletedEventHandler
		
		Public Event getReportNameWiseCompleted As getReportNameWiseCompletedEventHandler
		
		''' <summary>
		''' This is raised only for getReportNameWise1Async calls, which go out under the
		''' old-prefixed Namewise action. Replies to the three-argument form arrive through
		''' getReportNameWiseCompleted instead.
		''' </summary>
		Public Event getReportNameWise1Completed As getReportNameWise1CompletedEventHandler
		
		Public Event IsValidUserCompleted As IsValidUserCompletedEventHandler
		
		Public Event IsValidUserDVATCompleted As IsValidUserDVATCompletedEventHandler
		
		Public Event NewIsValidUserCompleted As NewIsValidUserCompletedEventHandler
		
		Public Event getEventCalanderCompleted As getEventCalanderCompletedEventHandler
		
		Public Event getEventMasterCompleted As getEventMasterCompletedEventHandler
		
		Public Event ActivateSMSServiceDealerCompleted As ActivateSMSServiceDealerCompletedEventHandler
		
		Public Event test11Completed As test11CompletedEventHandler
		
		Public Event setDNDSMSServiceCompleted As setDNDSMSServiceCompletedEventHandler
		
		Public Event removeDNDSMSServiceCompleted As removeDNDSMSServiceCompletedEventHandler
		
		Public Event getAllDNDActivatedCompanyCompleted As getAllDNDActivatedCompanyCompletedEventHandler
		
		Public Event CheckLastRegistrationCompleted As CheckLastRegistrationCompletedEventHandler
		
		Public Event CheckCDKeyCompleted As CheckCDKeyCompletedEventHandler
		
		Public Event testSMSCompleted As testSMSCompletedEventHandler
		
		Public Event getDomainDetailCompleted As getDomainDetailCompletedEventHandler
		
		Public Event getManCompleted As getManCompletedEventHandler
		
		Public Event getSMSSenderNameCompleted As getSMSSenderNameCompletedEventHandler
		
		Public Event setSMSSenderNameCompleted As setSMSSenderNameCompletedEventHandler
		
		Public Event DeleteSMSSenderNameCompleted As DeleteSMSSenderNameCompletedEventHandler
		
		Public Event getPayrollActivationDateCompleted As getPayrollActivationDateCompletedEventHandler
		
		''' <summary>
		''' A handler attached after CalculateTaxAsync starts, but before the reply arrives, still
		''' receives the result. The check for handlers runs when the reply is processed, not when
		''' the call starts. A handler removed in that interval misses it.
		''' </summary>
		Public Event CalculateTaxCompleted As CalculateTaxCompletedEventHandler
		
		''' <summary>
		''' Wrapped style puts the request body in one element named after the operation, with one
		''' child element per argument in parameter order, and reads the reply's single child back
		''' as results(0). Literal use means the XML follows the schema directly, without SOAP
		''' encoding type attributes. There is no header attribute here, so AuthHeaderValue is left
		''' out.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/HelloWorld", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function HelloWorld() As String
			' New Object(-1) {} is an empty argument array for an operation without parameters.
			' Invoke blocks the calling thread until the reply arrives or the Timeout property
			' runs out. A server fault comes back as SoapException and a transport failure as
			' WebException.
			Dim results() As Object = Me.Invoke("HelloWorld", New Object(-1) {})
			' results(0) holds the single return element of the reply. The cast assumes it
			' deserialized as a String.
			Return CType(results(0),String)
		End Function
		
		''' <summary>
		''' This forwards with Nothing as userState. The completion event then reports UserState as
		''' Nothing, and a handler cannot tell overlapping HelloWorld calls apart by it.
		''' </summary>
		Public Overloads Sub HelloWorldAsync()
			Me.HelloWorldAsync(Nothing)
		End Sub
		
		Public Overloads Sub HelloWorldAsync(ByVal userState As Object)
			' The delegate is created on the first async call and reused after that, so repeated
			' calls allocate no new delegate. Every Async method below follows this pattern.
			If (Me.HelloWorldOperationCompleted Is Nothing) Then
				' One delegate instance serves every HelloWorld call made through this object.
				' Pending calls are told apart only by the userState each carries, not by separate
				' callbacks.
				Me.HelloWorldOperationCompleted = AddressOf Me.OnHelloWorldOperationCompleted
			End If
			' InvokeAsync returns at once. The callback is posted to the SynchronizationContext
			' that was current when this method was called, so starting from a Windows Forms UI
			' thread raises the event on that thread. A second call with the same non-null
			' userState while the first is still pending is rejected.
			Me.InvokeAsync("HelloWorld", New Object(-1) {}, Me.HelloWorldOperationCompleted, userState)
		End Sub
		
		''' <summary>
		''' This runs once for each finished async call, whether it succeeded, hit a server fault or
		''' transport failure, or was cancelled. Nothing is thrown here. A failure arrives inside
		''' arg and is passed on through the event arguments' Error property.
		''' </summary>
		Private Sub OnHelloWorldOperationCompleted(ByVal arg As Object)
			' HelloWorldCompletedEvent is the field VB creates behind the event. It is Nothing
			' while no handler is attached, so no event arguments are built and nothing is raised.
			' The same check guards every completion handler below.
			If (Not (Me.HelloWorldCompletedEvent) Is Nothing) Then
				' The callback always receives the InvokeCompletedEventArgs produced by
				' InvokeAsync, so this cast holds for every handler in the class.
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				' Results, Error, Cancelled and UserState pass through untouched, and nothing is
				' unpacked or checked here. What happens when the result is read while Error is
				' set depends on the event arguments type and on the handler.
				RaiseEvent HelloWorldCompleted(Me, New HelloWorldCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' This operation sends AuthHeaderValue as a SOAP header.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendMailwithAttachment", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
		 System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue")>  _
		Public Function SendMailwithAttachment(ByVal From As String, ByVal ToString As String, ByVal Subject As String, ByVal Body As String) As String
			' The four strings go in the declared order. Reordering the array would put each value
			' under the wrong element name.
			Dim results() As Object = Me.Invoke("SendMailwithAttachment", New Object() {From, ToString, Subject, Body})
			' CType of a Nothing slot to String returns Nothing instead of throwing. Callers of
			' the String operations here should be ready for a Nothing result as well as text.
			Return CType(results(0),String)
		End Function
		
		''' <summary>
		''' Inside these methods the name ToString refers to the String argument, not to the
		''' inherited ToString method, because a parameter hides the member of the same name within
		''' its method.
		''' </summary>
		Public Overloads Sub SendMailwithAttachmentAsync(ByVal From As String, ByVal ToString As String, ByVal Subject As String, ByVal Body As String)
			' Every short Async overload in this class takes this form: it passes its arguments on
			' unchanged and in the same order, and adds Nothing as userState. Adding a parameter
			' to an operation therefore means changing the synchronous method, both Async
			' overloads and each argument array.
			Me.SendMailwithAttachmentAsync(From, ToString, Subject, Body, Nothing)
		End Sub
		
		Public Overloads Sub SendMailwithAttachmentAsync(ByVal From As String, ByVal ToString As String, ByVal Subject As String, ByVal Body As String, ByVal userState As Object)
			If (Me.SendMailwithAttachmentOperationCompleted Is Nothing) Then
				Me.SendMailwithAttachmentOperationCompleted = AddressOf Me.OnSendMailwithAttachmentOperationCompleted
			End If
			' This argument array is built separately from the one in SendMailwithAttachment. Both
			' must list From, ToString, Subject and Body in the same order, or the async form
			' would send values under the wrong element names while the synchronous form stays
			' correct.
			Me.InvokeAsync("SendMailwithAttachment", New Object() {From, ToString, Subject, Body}, Me.SendMailwithAttachmentOperationCompleted, userState)
		End Sub
		
		Private Sub OnSendMailwithAttachmentOperationCompleted(ByVal arg As Object)
			If (Not (Me.SendMailwithAttachmentCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent SendMailwithAttachmentCompleted(Me, New SendMailwithAttachmentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' Same parameters as SendMailwithAttachment, and it also sends AuthHeaderValue as a
		''' header. The result is a String.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendMail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
		 System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue")>  _
		Public Function SendMail(ByVal From As String, ByVal ToString As String, ByVal Subject As String, ByVal Body As String) As String
			' The key SendMail selects this method's attributes, so the action and element names
			' sent are the SendMail ones. Only the key separates this request from the attachment
			' operation, which takes the same four values.
			Dim results() As Object = Me.Invoke("SendMail", New Object() {From, ToString, Subject, Body})
			Return CType(results(0),String)
		End Function
		
		Public Overloads Sub SendMailAsync(ByVal From As String, ByVal ToString As String, ByVal Subject As String, ByVal Body As String)
			Me.SendMailAsync(From, ToString, Subject, Body, Nothing)
		End Sub
		
		Public Overloads Sub SendMailAsync(ByVal From As String, ByVal ToString As String, ByVal Subject As String, ByVal Body As String, ByVal userState As Object)
			If (Me.SendMailOperationCompleted Is Nothing) Then
				Me.SendMailOperationCompleted = AddressOf Me.OnSendMailOperationCompleted
			End If
			' InvokeAsync finds the SendMail method through the same key and uses its attributes.
			' The async form therefore carries AuthHeaderValue as a header just as the synchronous
			' call does.
			Me.InvokeAsync("SendMail", New Object() {From, ToString, Subject, Body}, Me.SendMailOperationCompleted, userState)
		End Sub
		
		Private Sub OnSendMailOperationCompleted(ByVal arg As Object)
			If (Not (Me.SendMailCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				' When no handler is attached, the outcome of an async SendMail is dropped here. A
				' failed send started this way then leaves no trace, because the Error in arg is
				' never read.
				RaiseEvent SendMailCompleted(Me, New SendMailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' Takes no arguments but still sends the AuthHeaderValue header. The String result is
		''' passed back without parsing.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSrvDate", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
		 System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue")>  _
		Public Function GetSrvDate() As String
			' The empty argument array still produces the wrapped GetSrvDate element, only without
			' children. The header is the only data the caller supplies to this request.
			Dim results() As Object = Me.Invoke("GetSrvDate", New Object(-1) {})
			Return CType(results(0),String)
		End Function
		
		Public Overloads Sub GetSrvDateAsync()
			Me.GetSrvDateAsync(Nothing)
		End Sub
		
		Public Overloads Sub GetSrvDateAsync(ByVal userState As Object)
			If (Me.GetSrvDateOperationCompleted Is Nothing) Then
				Me.GetSrvDateOperationCompleted = AddressOf Me.OnGetSrvDateOperationCompleted
			End If
			Me.InvokeAsync("GetSrvDate", New Object(-1) {}, Me.GetSrvDateOperationCompleted, userState)
		End Sub
		
		Private Sub OnGetSrvDateOperationCompleted(ByVal arg As Object)
			If (Not (Me.GetSrvDateCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent GetSrvDateCompleted(Me, New GetSrvDateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' Sends the key together with the AuthHeaderValue header and returns the service's String
		''' reply unparsed.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckLicPeriod", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
		 System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue")>  _
		Public Function CheckLicPeriod(ByVal Key As String) As String
			' Key is not checked before Invoke, so an empty or Nothing key goes to the serializer
			' as it is. Any rejection by the service comes back as a SoapException from this call.
			Dim results() As Object = Me.Invoke("CheckLicPeriod", New Object() {Key})
			Return CType(results(0),String)
		End Function
		
		Public Overloads Sub CheckLicPeriodAsync(ByVal Key As String)
			Me.CheckLicPeriodAsync(Key, Nothing)
		End Sub
		
		''' <summary>
		''' userState may be any object, but it must differ from the userState of every call still
		''' pending on this instance. The base class tracks pending calls by that object for the
		''' instance as a whole, not for each operation separately.
		''' </summary>
		Public Overloads Sub CheckLicPeriodAsync(ByVal Key As String, ByVal userState As Object)
			If (Me.CheckLicPeriodOperationCompleted Is Nothing) Then
				Me.CheckLicPeriodOperationCompleted = AddressOf Me.OnCheckLicPeriodOperationCompleted
			End If
			Me.InvokeAsync("CheckLicPeriod", New Object() {Key}, Me.CheckLicPeriodOperationCompleted, userState)
		End Sub
		
		Private Sub OnCheckLicPeriodOperationCompleted(ByVal arg As Object)
			If (Not (Me.CheckLicPeriodCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent CheckLicPeriodCompleted(Me, New CheckLicPeriodCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' Same shape as CheckLicPeriod, a single key with the header attached and a String result.
		''' The attribute order differs, but the behaviour is the same.
		''' </summary>
		<System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
		 System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckSrv", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function CheckSrv(ByVal Key As String) As String
			' Key goes as the only body element, while AuthHeaderValue travels separately in the
			' header. The two are independent, so a key is sent even if the header property is
			' still Nothing.
			Dim results() As Object = Me.Invoke("CheckSrv", New Object() {Key})
			Return CType(results(0),String)
		End Function
		
		Public Overloads Sub CheckSrvAsync(ByVal Key As String)
			Me.CheckSrvAsync(Key, Nothing)
		End Sub
		
		Public Overloads Sub CheckSrvAsync(ByVal Key As String, ByVal userState As Object)
			If (Me.CheckSrvOperationCompleted Is Nothing) Then
				Me.CheckSrvOperationCompleted = AddressOf Me.OnCheckSrvOperationCompleted
			End If
			Me.InvokeAsync("CheckSrv", New Object() {Key}, Me.CheckSrvOperationCompleted, userState)
		End Sub
		
		Private Sub OnCheckSrvOperationCompleted(ByVal arg As Object)
			If (Not (Me.CheckSrvCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent CheckSrvCompleted(Me, New CheckSrvCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' No SoapHeaderAttribute, so AuthHeaderValue is not sent. The DataSet is serialized with
		''' its schema inside the request body, so a large DataSet makes a large request.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendAllMail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Sub SendAllMail(ByVal DS As System.Data.DataSet, ByVal Subject As String, ByVal Body As String)
			' The operation returns nothing, so Invoke's result array is ignored.
			Me.Invoke("SendAllMail", New Object() {DS, Subject, Body})
		End Sub
		
		''' <summary>
		''' DS is the whole DataSet as the first argument, and it is not checked for Nothing here. A
		''' Nothing DataSet is passed on to the serializer as it is.
		''' </summary>
		Public Overloads Sub SendAllMailAsync(ByVal DS As System.Data.DataSet, ByVal Subject As String, ByVal Body As String)
			Me.SendAllMailAsync(DS, Subject, Body, Nothing)
		End Sub
		
		Public Overloads Sub SendAllMailAsync(ByVal DS As System.Data.DataSet, ByVal Subject As String, ByVal Body As String, ByVal userState As Object)
			If (Me.SendAllMailOperationCompleted Is Nothing) Then
				Me.SendAllMailOperationCompleted = AddressOf Me.OnSendAllMailOperationCompleted
			End If
			' SendAllMail has no SoapHeaderAttribute. The async form takes its header rules from
			' that method through the key, so it sends no header either.
			Me.InvokeAsync("SendAllMail", New Object() {DS, Subject, Body}, Me.SendAllMailOperationCompleted, userState)
		End Sub
		
		Private Sub OnSendAllMailOperationCompleted(ByVal arg As Object)
			If (Not (Me.SendAllMailCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				' Operations without a return value report through plain AsyncCompletedEventArgs,
				' which carry only Error, Cancelled and UserState.
				RaiseEvent SendAllMailCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' All three numeric values go out as Double, so the caller must convert them first. No
		''' header is sent.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendAllMail_WithTable", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Sub SendAllMail_WithTable(ByVal strProductID As Double, ByVal strStartSl As Double, ByVal strToSl As Double, ByVal FromField As String, ByVal Subject As String, ByVal Body As String, ByVal UserName As String)
			' strProductID, strStartSl and strToSl are Double despite their str prefix. A value
			' held as text must be converted first. For example, CDbl applied to the text 25 gives
			' 25. Under Option Strict the call does not compile without that conversion.
			Me.Invoke("SendAllMail_WithTable", New Object() {strProductID, strStartSl, strToSl, FromField, Subject, Body, UserName})
		End Sub
		
		Public Overloads Sub SendAllMail_WithTableAsync(ByVal strProductID As Double, ByVal strStartSl As Double, ByVal strToSl As Double, ByVal FromField As String, ByVal Subject As String, ByVal Body As String, ByVal UserName As String)
			Me.SendAllMail_WithTableAsync(strProductID, strStartSl, strToSl, FromField, Subject, Body, UserName, Nothing)
		End Sub
		
		Public Overloads Sub SendAllMail_WithTableAsync(ByVal strProductID As Double, ByVal strStartSl As Double, ByVal strToSl As Double, ByVal FromField As String, ByVal Subject As String, ByVal Body As String, ByVal UserName As String, ByVal userState As Object)
			If (Me.SendAllMail_WithTableOperationCompleted Is Nothing) Then
				Me.SendAllMail_WithTableOperationCompleted = AddressOf Me.OnSendAllMail_WithTableOperationCompleted
			End If
			Me.InvokeAsync("SendAllMail_WithTable", New Object() {strProductID, strStartSl, strToSl, FromField, Subject, Body, UserName}, Me.SendAllMail_WithTableOperationCompleted, userState)
		End Sub
		
		Private Sub OnSendAllMail_WithTableOperationCompleted(ByVal arg As Object)
			If (Not (Me.SendAllMail_WithTableCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent SendAllMail_WithTableCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' The addresses go as one String together with a Double product number. No header is sent.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AddAllMails", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Sub AddAllMails(ByVal alist_Emails As String, ByVal ProductID As Double)
			' alist_Emails carries all the addresses in a single String. This class sends the text
			' unchanged and imposes no separator or format. ProductID follows as Double, so an
			' Integer product number widens without loss, for example 7 becomes 7.0.
			Me.Invoke("AddAllMails", New Object() {alist_Emails, ProductID})
		End Sub
		
		Public Overloads Sub AddAllMailsAsync(ByVal alist_Emails As String, ByVal ProductID As Double)
			Me.AddAllMailsAsync(alist_Emails, ProductID, Nothing)
		End Sub
		
		Public Overloads Sub AddAllMailsAsync(ByVal alist_Emails As String, ByVal ProductID As Double, ByVal userState As Object)
			If (Me.AddAllMailsOperationCompleted Is Nothing) Then
				Me.AddAllMailsOperationCompleted = AddressOf Me.OnAddAllMailsOperationCompleted
			End If
			Me.InvokeAsync("AddAllMails", New Object() {alist_Emails, ProductID}, Me.AddAllMailsOperationCompleted, userState)
		End Sub
		
		Private Sub OnAddAllMailsOperationCompleted(ByVal arg As Object)
			If (Not (Me.AddAllMailsCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent AddAllMailsCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' The key and token go in the request body, since this operation has no header attribute.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getClient", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function getClient(ByVal CDKEY As String, ByVal publicToken As String) As String
			' Both values are Strings passed by position, CDKEY first and publicToken second.
			' Swapping them at a call site still compiles and sends each value under the other's
			' element name.
			Dim results() As Object = Me.Invoke("getClient", New Object() {CDKEY, publicToken})
			Return CType(results(0),String)
		End Function
		
		Public Overloads Sub getClientAsync(ByVal CDKEY As String, ByVal publicToken As String)
			Me.getClientAsync(CDKEY, publicToken, Nothing)
		End Sub
		
		Public Overloads Sub getClientAsync(ByVal CDKEY As String, ByVal publicToken As String, ByVal userState As Object)
			If (Me.getClientOperationCompleted Is Nothing) Then
				Me.getClientOperationCompleted = AddressOf Me.OngetClientOperationCompleted
			End If
			Me.InvokeAsync("getClient", New Object() {CDKEY, publicToken}, Me.getClientOperationCompleted, userState)
		End Sub
		
		Private Sub OngetClientOperationCompleted(ByVal arg As Object)
			If (Not (Me.getClientCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent getClientCompleted(Me, New getClientCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' Six strings in fixed order. No header is sent and no value comes back.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertbVATFeedBack", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Sub InsertbVATFeedBack(ByVal Name As String, ByVal CompanyName As String, ByVal Address As String, ByVal Phone As String, ByVal Mobile As String, ByVal Email As String)
			' The compiler cannot catch a call that passes two of these six Strings in swapped
			' order, such as Phone and Mobile. Named arguments at the call site, for example
			' Phone:= and Mobile:=, make the mapping explicit.
			Me.Invoke("InsertbVATFeedBack", New Object() {Name, CompanyName, Address, Phone, Mobile, Email})
		End Sub
		
		Public Overloads Sub InsertbVATFeedBackAsync(ByVal Name As String, ByVal CompanyName As String, ByVal Address As String, ByVal Phone As String, ByVal Mobile As String, ByVal Email As String)
			Me.InsertbVATFeedBackAsync(Name, CompanyName, Address, Phone, Mobile, Email, Nothing)
		End Sub
		
		Public Overloads Sub InsertbVATFeedBackAsync(ByVal Name As String, ByVal CompanyName As String, ByVal Address As String, ByVal Phone As String, ByVal Mobile As String, ByVal Email As String, ByVal userState As Object)
			If (Me.InsertbVATFeedBackOperationCompleted Is Nothing) Then
				Me.InsertbVATFeedBackOperationCompleted = AddressOf Me.OnInsertbVATFeedBackOperationCompleted
			End If
			Me.InvokeAsync("InsertbVATFeedBack", New Object() {Name, CompanyName, Address, Phone, Mobile, Email}, Me.InsertbVATFeedBackOperationCompleted, userState)
		End Sub
		
		Private Sub OnInsertbVATFeedBackOperationCompleted(ByVal arg As Object)
			If (Not (Me.InsertbVATFeedBackCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				' The completion event reports only whether the insert call failed or was
				' cancelled. No value comes back to confirm what the service stored.
				RaiseEvent InsertbVATFeedBackCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' Ten positional arguments, with ExistingCustomer as Double in the eighth position.
		''' Swapping two of the string arguments still compiles but sends the values under the wrong
		''' element names.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertDemoFeedback", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Sub InsertDemoFeedback(ByVal ContactPerson As String, ByVal CompanyName As String, ByVal Address As String, ByVal Phone As String, ByVal Mobile As String, ByVal Email As String, ByVal Product As String, ByVal ExistingCustomer As Double, ByVal ExecutiveName As String, ByVal DemoFor As String)
			' ExistingCustomer is Double, so a Boolean flag at a call site has to be turned into a
			' number first. Under VB conversion CDbl(True) gives -1 and CDbl(False) gives 0, and
			' that number is what gets sent.
			Me.Invoke("InsertDemoFeedback", New Object() {ContactPerson, CompanyName, Address, Phone, Mobile, Email, Product, ExistingCustomer, ExecutiveName, DemoFor})
		End Sub
		
		Public Overloads Sub InsertDemoFeedbackAsync(ByVal ContactPerson As String, ByVal CompanyName As String, ByVal Address As String, ByVal Phone As String, ByVal Mobile As String, ByVal Email As String, ByVal Product As String, ByVal ExistingCustomer As Double, ByVal ExecutiveName As String, ByVal DemoFor As String)
			Me.InsertDemoFeedbackAsync(ContactPerson, CompanyName, Address, Phone, Mobile, Email, Product, ExistingCustomer, ExecutiveName, DemoFor, Nothing)
		End Sub
		
		Public Overloads Sub InsertDemoFeedbackAsync(ByVal ContactPerson As String, ByVal CompanyName As String, ByVal Address As String, ByVal Phone As String, ByVal Mobile As String, ByVal Email As String, ByVal Product As String, ByVal ExistingCustomer As Double, ByVal ExecutiveName As String, ByVal DemoFor As String, ByVal userState As Object)
			If (Me.InsertDemoFeedbackOperationCompleted Is Nothing) Then
				Me.InsertDemoFeedbackOperationCompleted = AddressOf Me.OnInsertDemoFeedbackOperationCompleted
			End If
			Me.InvokeAsync("InsertDemoFeedback", New Object() {ContactPerson, CompanyName, Address, Phone, Mobile, Email, Product, ExistingCustomer, ExecutiveName, DemoFor}, Me.InsertDemoFeedbackOperationCompleted, userState)
		End Sub
		
		Private Sub OnInsertDemoFeedbackOperationCompleted(ByVal arg As Object)
			If (Not (Me.InsertDemoFeedbackCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent InsertDemoFeedbackCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' CompanyID is Short, so only values from -32768 to 32767 can be passed. Converting a
		''' larger number with CShort at a call site throws OverflowException. The balance comes
		''' back as Double.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getBalanceSMS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function getBalanceSMS(ByVal CompanyID As Short) As Double
			Dim results() As Object = Me.Invoke("getBalanceSMS", New Object() {CompanyID})
			' CType of a Nothing slot to Double gives 0 under VB conversion rules. An empty reply
			' therefore reads as a zero balance rather than raising an error.
			Return CType(results(0),Double)
		End Function
		
		Public Overloads Sub getBalanceSMSAsync(ByVal CompanyID As Short)
			Me.getBalanceSMSAsync(CompanyID, Nothing)
		End Sub
		
		Public Overloads Sub getBalanceSMSAsync(ByVal CompanyID As Short, ByVal userState As Object)
			If (Me.getBalanceSMSOperationCompleted Is Nothing) Then
				Me.getBalanceSMSOperationCompleted = AddressOf Me.OngetBalanceSMSOperationCompleted
			End If
			' The async form sends the same single Short. The balance then reaches the handler
			' through getBalanceSMSCompletedEventArgs instead of as a return value.
			Me.InvokeAsync("getBalanceSMS", New Object() {CompanyID}, Me.getBalanceSMSOperationCompleted, userState)
		End Sub
		
		Private Sub OngetBalanceSMSOperationCompleted(ByVal arg As Object)
			If (Not (Me.getBalanceSMSCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent getBalanceSMSCompleted(Me, New getBalanceSMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' The same as getBalanceSMS, plus a Short Place argument sent second.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/newgetBalanceSMS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function newgetBalanceSMS(ByVal CompanyID As Short, ByVal Place As Short) As Double
			' Place goes second, after CompanyID. Both are Short, so swapping them at a call site
			' compiles and sends each number under the other's element name.
			Dim results() As Object = Me.Invoke("newgetBalanceSMS", New Object() {CompanyID, Place})
			Return CType(results(0),Double)
		End Function
		
		Public Overloads Sub newgetBalanceSMSAsync(ByVal CompanyID As Short, ByVal Place As Short)
			Me.newgetBalanceSMSAsync(CompanyID, Place, Nothing)
		End Sub
		
		Public Overloads Sub newgetBalanceSMSAsync(ByVal CompanyID As Short, ByVal Place As Short, ByVal userState As Object)
			If (Me.newgetBalanceSMSOperationCompleted Is Nothing) Then
				Me.newgetBalanceSMSOperationCompleted = AddressOf Me.OnnewgetBalanceSMSOperationCompleted
			End If
			Me.InvokeAsync("newgetBalanceSMS", New Object() {CompanyID, Place}, Me.newgetBalanceSMSOperationCompleted, userState)
		End Sub
		
		Private Sub OnnewgetBalanceSMSOperationCompleted(ByVal arg As Object)
			If (Not (Me.newgetBalanceSMSCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent newgetBalanceSMSCompleted(Me, New newgetBalanceSMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' Seven positional arguments. CompanyID is Short, AdminId is Double, and the remaining
		''' five are Strings in fixed order. No value comes back.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendBulkSMSWithoutDelete", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Sub SendBulkSMSWithoutDelete(ByVal CompanyID As Short, ByVal MobileDetail As String, ByVal AdminId As Double, ByVal TextMsg As String, ByVal sender As String, ByVal RelianceSenderNo As String, ByVal Salutation As String)
			' The parameter named sender is a message field, unrelated to the sender argument of
			' event handlers. It travels fifth, after TextMsg, followed by RelianceSenderNo and
			' Salutation. AdminId is the only Double among them.
			Me.Invoke("SendBulkSMSWithoutDelete", New Object() {CompanyID, MobileDetail, AdminId, TextMsg, sender, RelianceSenderNo, Salutation})
		End Sub
		
		Public Overloads Sub SendBulkSMSWithoutDeleteAsync(ByVal CompanyID As Short, ByVal MobileDetail As String, ByVal AdminId As Double, ByVal TextMsg As String, ByVal sender As String, ByVal RelianceSenderNo As String, ByVal Salutation As String)
			Me.SendBulkSMSWithoutDeleteAsync(CompanyID, MobileDetail, AdminId, TextMsg, sender, RelianceSenderNo, Salutation, Nothing)
		End Sub
		
		Public Overloads Sub SendBulkSMSWithoutDeleteAsync(ByVal CompanyID As Short, ByVal MobileDetail As String, ByVal AdminId As Double, ByVal TextMsg As String, ByVal sender As String, ByVal RelianceSenderNo As String, ByVal Salutation As String, ByVal userState As Object)
			If (Me.SendBulkSMSWithoutDeleteOperationCompleted Is Nothing) Then
				Me.SendBulkSMSWithoutDeleteOperationCompleted = AddressOf Me.OnSendBulkSMSWithoutDeleteOperationCompleted
			End If
			Me.InvokeAsync("SendBulkSMSWithoutDelete", New Object() {CompanyID, MobileDetail, AdminId, TextMsg, sender, RelianceSenderNo, Salutation}, Me.SendBulkSMSWithoutDeleteOperationCompleted, userState)
		End Sub
		
		Private Sub OnSendBulkSMSWithoutDeleteOperationCompleted(ByVal arg As Object)
			If (Not (Me.SendBulkSMSWithoutDeleteCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				' With no result to return, a handler learns that the send succeeded only from
				' Error being Nothing and Cancelled being False.
				RaiseEvent SendBulkSMSWithoutDeleteCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' The same as SendBulkSMSWithoutDelete except that MobileDetail is an SMSDetail object,
		''' serialized into the request rather than sent as a String.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendBulkSMSWithoutDeletenew", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Sub SendBulkSMSWithoutDeletenew(ByVal CompanyID As Short, ByVal MobileDetail As SMSDetail, ByVal AdminId As Double, ByVal TextMsg As String, ByVal sender As String, ByVal RelianceSenderNo As String, ByVal Salutation As String)
			' MobileDetail is not checked for Nothing before Invoke, so a Nothing object is passed
			' to the serializer unchanged. The other six values keep the same positions as in
			' SendBulkSMSWithoutDelete.
			Me.Invoke("SendBulkSMSWithoutDeletenew", New Object() {CompanyID, MobileDetail, AdminId, TextMsg, sender, RelianceSenderNo, Salutation})
		End Sub
		
		Public Overloads Sub SendBulkSMSWithoutDeletenewAsync(ByVal CompanyID As Short, ByVal MobileDetail As SMSDetail, ByVal AdminId As Double, ByVal TextMsg As String, ByVal sender As String, ByVal RelianceSenderNo As String, ByVal Salutation As String)
			Me.SendBulkSMSWithoutDeletenewAsync(CompanyID, MobileDetail, AdminId, TextMsg, sender, RelianceSenderNo, Salutation, Nothing)
		End Sub
		
		Public Overloads Sub SendBulkSMSWithoutDeletenewAsync(ByVal CompanyID As Short, ByVal MobileDetail As SMSDetail, ByVal AdminId As Double, ByVal TextMsg As String, ByVal sender As String, ByVal RelianceSenderNo As String, ByVal Salutation As String, ByVal userState As Object)
			If (Me.SendBulkSMSWithoutDeletenewOperationCompleted Is Nothing) Then
				Me.SendBulkSMSWithoutDeletenewOperationCompleted = AddressOf Me.OnSendBulkSMSWithoutDeletenewOperationCompleted
			End If
			Me.InvokeAsync("SendBulkSMSWithoutDeletenew", New Object() {CompanyID, MobileDetail, AdminId, TextMsg, sender, RelianceSenderNo, Salutation}, Me.SendBulkSMSWithoutDeletenewOperationCompleted, userState)
		End Sub
		
		Private Sub OnSendBulkSMSWithoutDeletenewOperationCompleted(ByVal arg As Object)
			If (Not (Me.SendBulkSMSWithoutDeletenewCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent SendBulkSMSWithoutDeletenewCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' No header is sent. The String result is passed back unparsed.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActivateSenderID", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function ActivateSenderID(ByVal SenderName As String) As String
			' SenderName goes as the only body element. No length or character check is made here,
			' so any limit on it is up to the service.
			Dim results() As Object = Me.Invoke("ActivateSenderID", New Object() {SenderName})
			Return CType(results(0),String)
		End Function
		
		Public Overloads Sub ActivateSenderIDAsync(ByVal SenderName As String)
			Me.ActivateSenderIDAsync(SenderName, Nothing)
		End Sub
		
		Public Overloads Sub ActivateSenderIDAsync(ByVal SenderName As String, ByVal userState As Object)
			If (Me.ActivateSenderIDOperationCompleted Is Nothing) Then
				Me.ActivateSenderIDOperationCompleted = AddressOf Me.OnActivateSenderIDOperationCompleted
			End If
			Me.InvokeAsync("ActivateSenderID", New Object() {SenderName}, Me.ActivateSenderIDOperationCompleted, userState)
		End Sub
		
		Private Sub OnActivateSenderIDOperationCompleted(ByVal arg As Object)
			If (Not (Me.ActivateSenderIDCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent ActivateSenderIDCompleted(Me, New ActivateSenderIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' The same seven arguments and order as SendBulkSMSWithoutDelete, sent to a different
		''' action.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendBulkSMS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Sub SendBulkSMS(ByVal CompanyID As Short, ByVal MobileDetail As String, ByVal AdminId As Double, ByVal TextMsg As String, ByVal sender As String, ByVal RelianceSenderNo As String, ByVal Salutation As String)
			' Only the Invoke key tells this call apart from SendBulkSMSWithoutDelete. Both take
			' the same seven types in the same order, so a wrong key would reach the other action
			' with no compile error.
			Me.Invoke("SendBulkSMS", New Object() {CompanyID, MobileDetail, AdminId, TextMsg, sender, RelianceSenderNo, Salutation})
		End Sub
		
		Public Overloads Sub SendBulkSMSAsync(ByVal CompanyID As Short, ByVal MobileDetail As String, ByVal AdminId As Double, ByVal TextMsg As String, ByVal sender As String, ByVal RelianceSenderNo As String, ByVal Salutation As String)
			Me.SendBulkSMSAsync(CompanyID, MobileDetail, AdminId, TextMsg, sender, RelianceSenderNo, Salutation, Nothing)
		End Sub
		
		Public Overloads Sub SendBulkSMSAsync(ByVal CompanyID As Short, ByVal MobileDetail As String, ByVal AdminId As Double, ByVal TextMsg As String, ByVal sender As String, ByVal RelianceSenderNo As String, ByVal Salutation As String, ByVal userState As Object)
			If (Me.SendBulkSMSOperationCompleted Is Nothing) Then
				Me.SendBulkSMSOperationCompleted = AddressOf Me.OnSendBulkSMSOperationCompleted
			End If
			Me.InvokeAsync("SendBulkSMS", New Object() {CompanyID, MobileDetail, AdminId, TextMsg, sender, RelianceSenderNo, Salutation}, Me.SendBulkSMSOperationCompleted, userState)
		End Sub
		
		Private Sub OnSendBulkSMSOperationCompleted(ByVal arg As Object)
			If (Not (Me.SendBulkSMSCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent SendBulkSMSCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' Sends CompanyID and Place, both Short. No value comes back.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendPendingSMSNew", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Sub SendPendingSMSNew(ByVal CompanyID As Short, ByVal Place As Short)
			' The caller gets no count or status back from this call, only an exception if it
			' fails, unlike newgetBalanceSMS and newGetPendingSMS, which return numbers for the
			' same pair of values.
			Me.Invoke("SendPendingSMSNew", New Object() {CompanyID, Place})
		End Sub
		
		Public Overloads Sub SendPendingSMSNewAsync(ByVal CompanyID As Short, ByVal Place As Short)
			Me.SendPendingSMSNewAsync(CompanyID, Place, Nothing)
		End Sub
		
		Public Overloads Sub SendPendingSMSNewAsync(ByVal CompanyID As Short, ByVal Place As Short, ByVal userState As Object)
			If (Me.SendPendingSMSNewOperationCompleted Is Nothing) Then
				Me.SendPendingSMSNewOperationCompleted = AddressOf Me.OnSendPendingSMSNewOperationCompleted
			End If
			Me.InvokeAsync("SendPendingSMSNew", New Object() {CompanyID, Place}, Me.SendPendingSMSNewOperationCompleted, userState)
		End Sub
		
		Private Sub OnSendPendingSMSNewOperationCompleted(ByVal arg As Object)
			If (Not (Me.SendPendingSMSNewCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent SendPendingSMSNewCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' A single Short CompanyID. No value comes back.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendPendingSMS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Sub SendPendingSMS(ByVal CompanyID As Short)
			' This is the single-argument form. A call site that moves to SendPendingSMSNew must
			' add the Place value as the second argument.
			Me.Invoke("SendPendingSMS", New Object() {CompanyID})
		End Sub
		
		Public Overloads Sub SendPendingSMSAsync(ByVal CompanyID As Short)
			Me.SendPendingSMSAsync(CompanyID, Nothing)
		End Sub
		
		Public Overloads Sub SendPendingSMSAsync(ByVal CompanyID As Short, ByVal userState As Object)
			If (Me.SendPendingSMSOperationCompleted Is Nothing) Then
				Me.SendPendingSMSOperationCompleted = AddressOf Me.OnSendPendingSMSOperationCompleted
			End If
			Me.InvokeAsync("SendPendingSMS", New Object() {CompanyID}, Me.SendPendingSMSOperationCompleted, userState)
		End Sub
		
		Private Sub OnSendPendingSMSOperationCompleted(ByVal arg As Object)
			If (Not (Me.SendPendingSMSCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent SendPendingSMSCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' Unlike most operations here, CompanyID is Decimal, while the count comes back as Short.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetPendingSMS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetPendingSMS(ByVal CompanyID As Decimal) As Short
			' A Short or Integer CompanyID widens to Decimal implicitly, so callers that hold it
			' as Short for other operations need no conversion here. For example, 125 becomes
			' 125D.
			Dim results() As Object = Me.Invoke("GetPendingSMS", New Object() {CompanyID})
			' The Short result caps the count at 32767. A larger number in the reply cannot be
			' read as Short, so Invoke fails before this cast runs. A Nothing slot converts to 0.
			Return CType(results(0),Short)
		End Function
		
		Public Overloads Sub GetPendingSMSAsync(ByVal CompanyID As Decimal)
			Me.GetPendingSMSAsync(CompanyID, Nothing)
		End Sub
		
		Public Overloads Sub GetPendingSMSAsync(ByVal CompanyID As Decimal, ByVal userState As Object)
			If (Me.GetPendingSMSOperationCompleted Is Nothing) Then
				Me.GetPendingSMSOperationCompleted = AddressOf Me.OnGetPendingSMSOperationCompleted
			End If
			Me.InvokeAsync("GetPendingSMS", New Object() {CompanyID}, Me.GetPendingSMSOperationCompleted, userState)
		End Sub
		
		Private Sub OnGetPendingSMSOperationCompleted(ByVal arg As Object)
			If (Not (Me.GetPendingSMSCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent GetPendingSMSCompleted(Me, New GetPendingSMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' The same as GetPendingSMS, with a Short place argument added.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/newGetPendingSMS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function newGetPendingSMS(ByVal CompanyID As Decimal, ByVal place As Short) As Short
			' The parameter is spelled place here and Place elsewhere. With wrapped literal style
			' the parameter name becomes the element name, so its spelling is part of the message,
			' even though VB itself ignores case.
			Dim results() As Object = Me.Invoke("newGetPendingSMS", New Object() {CompanyID, place})
			Return CType(results(0),Short)
		End Function
		
		Public Overloads Sub newGetPendingSMSAsync(ByVal CompanyID As Decimal, ByVal place As Short)
			Me.newGetPendingSMSAsync(CompanyID, place, Nothing)
		End Sub
		
		Public Overloads Sub newGetPendingSMSAsync(ByVal CompanyID As Decimal, ByVal place As Short, ByVal userState As Object)
			If (Me.newGetPendingSMSOperationCompleted Is Nothing) Then
				Me.newGetPendingSMSOperationCompleted = AddressOf Me.OnnewGetPendingSMSOperationCompleted
			End If
			Me.InvokeAsync("newGetPendingSMS", New Object() {CompanyID, place}, Me.newGetPendingSMSOperationCompleted, userState)
		End Sub
		
		Private Sub OnnewGetPendingSMSOperationCompleted(ByVal arg As Object)
			If (Not (Me.newGetPendingSMSCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent newGetPendingSMSCompleted(Me, New newGetPendingSMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' CreditedValue goes as Double. The Boolean result is whatever the service returns.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateSMSCredit", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function UpdateSMSCredit(ByVal CompanyID As Short, ByVal CreditedValue As Double, ByVal CreditedBy As String) As Boolean
			' CreditedValue as Double accepts fractions, and 10.5 is sent as 10.5, with no
			' rounding in this class. CreditedBy follows as the third value.
			Dim results() As Object = Me.Invoke("UpdateSMSCredit", New Object() {CompanyID, CreditedValue, CreditedBy})
			' CType of a Nothing slot to Boolean yields False. An empty reply therefore cannot be
			' told apart from the service answering False.
			Return CType(results(0),Boolean)
		End Function
		
		Public Overloads Sub UpdateSMSCreditAsync(ByVal CompanyID As Short, ByVal CreditedValue As Double, ByVal CreditedBy As String)
			Me.UpdateSMSCreditAsync(CompanyID, CreditedValue, CreditedBy, Nothing)
		End Sub
		
		Public Overloads Sub UpdateSMSCreditAsync(ByVal CompanyID As Short, ByVal CreditedValue As Double, ByVal CreditedBy As String, ByVal userState As Object)
			If (Me.UpdateSMSCreditOperationCompleted Is Nothing) Then
				Me.UpdateSMSCreditOperationCompleted = AddressOf Me.OnUpdateSMSCreditOperationCompleted
			End If
			Me.InvokeAsync("UpdateSMSCredit", New Object() {CompanyID, CreditedValue, CreditedBy}, Me.UpdateSMSCreditOperationCompleted, userState)
		End Sub
		
		Private Sub OnUpdateSMSCreditOperationCompleted(ByVal arg As Object)
			If (Not (Me.UpdateSMSCreditCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent UpdateSMSCreditCompleted(Me, New UpdateSMSCreditCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' The SOAP action and the request and response element names carry the new prefix, but
		''' Invoke below uses the method name. Wire names and Invoke keys are independent, and both
		''' must stay as they are for the call to reach the right operation. Fromdate and Todate
		''' travel as Double.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/newgetReportDateWise", RequestElementName:="newgetReportDateWise", RequestNamespace:="http://tempuri.org/", ResponseElementName:="newgetReportDateWiseResponse", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function getReportDateWise(ByVal CompanyID As Double, ByVal Fromdate As Double, ByVal Todate As Double, ByVal Place As Short) As <System.Xml.Serialization.XmlElementAttribute("newgetReportDateWiseResult")> String
			' The key getReportDateWise selects this four-argument overload, which has no
			' MessageName, so its Invoke key is its own name.
			Dim results() As Object = Me.Invoke("getReportDateWise", New Object() {CompanyID, Fromdate, Todate, Place})
			Return CType(results(0),String)
		End Function
		
		Public Overloads Sub getReportDateWiseAsync(ByVal CompanyID As Double, ByVal Fromdate As Double, ByVal Todate As Double, ByVal Place As Short)
			Me.getReportDateWiseAsync(CompanyID, Fromdate, Todate, Place, Nothing)
		End Sub
		
		Public Overloads Sub getReportDateWiseAsync(ByVal CompanyID As Double, ByVal Fromdate As Double, ByVal Todate As Double, ByVal Place As Short, ByVal userState As Object)
			If (Me.getReportDateWiseOperationCompleted Is Nothing) Then
				Me.getReportDateWiseOperationCompleted = AddressOf Me.OngetReportDateWiseOperationCompleted
			End If
			' This key must stay getReportDateWise to keep the four-value layout and the
			' new-prefixed action. Using getReportDateWise1 here would pair the four values with
			' the three-parameter method.
			Me.InvokeAsync("getReportDateWise", New Object() {CompanyID, Fromdate, Todate, Place}, Me.getReportDateWiseOperationCompleted, userState)
		End Sub
		
		Private Sub OngetReportDateWiseOperationCompleted(ByVal arg As Object)
			If (Not (Me.getReportDateWiseCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent getReportDateWiseCompleted(Me, New getReportDateWiseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' MessageName gives this second overload its own key, getReportDateWise1. That key is used
		''' by Invoke and by the async method and event names. On the wire, though, this
		''' three-argument form sends the plain getReportDateWise action and elements. The
		''' four-argument overload above sends the new-prefixed ones.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(MessageName:="getReportDateWise1"),  _
		 System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getReportDateWise", RequestElementName:="getReportDateWise", RequestNamespace:="http://tempuri.org/", ResponseElementName:="getReportDateWiseResponse", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function getReportDateWise(ByVal CompanyID As Double, ByVal Fromdate As Double, ByVal Todate As Double) As <System.Xml.Serialization.XmlElementAttribute("getReportDateWiseResult")> String
			' This must be the MessageName, getReportDateWise1. Invoke looks the method up by this
			' key, and passing getReportDateWise here would bind to the four-argument overload and
			' its argument layout.
			Dim results() As Object = Me.Invoke("getReportDateWise1", New Object() {CompanyID, Fromdate, Todate})
			Return CType(results(0),String)
		End Function
		
		''' <summary>
		''' The async pair and its completion event carry the 1 suffix because they belong to the
		''' three-argument overload. They still send the wire action without a prefix.
		''' </summary>
		Public Overloads Sub getReportDateWise1Async(ByVal CompanyID As Double, ByVal Fromdate As Double, ByVal Todate As Double)
			Me.getReportDateWise1Async(CompanyID, Fromdate, Todate, Nothing)
		End Sub
		
		Public Overloads Sub getReportDateWise1Async(ByVal CompanyID As Double, ByVal Fromdate As Double, ByVal Todate As Double, ByVal userState As Object)
			If (Me.getReportDateWise1OperationCompleted Is Nothing) Then
				Me.getReportDateWise1OperationCompleted = AddressOf Me.OngetReportDateWise1OperationCompleted
			End If
			' The key matches the MessageName, so the async request uses the plain
			' getReportDateWise action and three elements, the same as the synchronous
			' three-argument overload.
			Me.InvokeAsync("getReportDateWise1", New Object() {CompanyID, Fromdate, Todate}, Me.getReportDateWise1OperationCompleted, userState)
		End Sub
		
		Private Sub OngetReportDateWise1OperationCompleted(ByVal arg As Object)
			If (Not (Me.getReportDateWise1CompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent getReportDateWise1Completed(Me, New getReportDateWise1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' The three-argument form with Place sends the new-prefixed wire action and elements under
		''' the Invoke key getReportMobileNumberwise.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/newgetReportMobileNumberwise", RequestElementName:="newgetReportMobileNumberwise", RequestNamespace:="http://tempuri.org/", ResponseElementName:="newgetReportMobileNumberwiseResponse", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function getReportMobileNumberwise(ByVal CompanyID As Double, ByVal MobileNumber As String, ByVal Place As Short) As <System.Xml.Serialization.XmlElementAttribute("newgetReportMobileNumberwiseResult")> String
			' This overload has no MessageName, so its own name serves as the Invoke key. The
			' new-prefixed wire names come only from the attribute above, not from the key.
			Dim results() As Object = Me.Invoke("getReportMobileNumberwise", New Object() {CompanyID, MobileNumber, Place})
			Return CType(results(0),String)
		End Function
		
		Public Overloads Sub getReportMobileNumberwiseAsync(ByVal CompanyID As Double, ByVal MobileNumber As String, ByVal Place As Short)
			Me.getReportMobileNumberwiseAsync(CompanyID, MobileNumber, Place, Nothing)
		End Sub
		
		Public Overloads Sub getReportMobileNumberwiseAsync(ByVal CompanyID As Double, ByVal MobileNumber As String, ByVal Place As Short, ByVal userState As Object)
			If (Me.getReportMobileNumberwiseOperationCompleted Is Nothing) Then
				Me.getReportMobileNumberwiseOperationCompleted = AddressOf Me.OngetReportMobileNumberwiseOperationCompleted
			End If
			Me.InvokeAsync("getReportMobileNumberwise", New Object() {CompanyID, MobileNumber, Place}, Me.getReportMobileNumberwiseOperationCompleted, userState)
		End Sub
		
		Private Sub OngetReportMobileNumberwiseOperationCompleted(ByVal arg As Object)
			If (Not (Me.getReportMobileNumberwiseCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent getReportMobileNumberwiseCompleted(Me, New getReportMobileNumberwiseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' MessageName registers this two-argument overload as getReportMobileNumberwise1. On the
		''' wire it sends the old-prefixed action and elements.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(MessageName:="getReportMobileNumberwise1"),  _
		 System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/oldgetReportMobileNumberwise", RequestElementName:="oldgetReportMobileNumberwise", RequestNamespace:="http://tempuri.org/", ResponseElementName:="oldgetReportMobileNumberwiseResponse", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function getReportMobileNumberwise(ByVal CompanyID As Double, ByVal MobileNumber As String) As <System.Xml.Serialization.XmlElementAttribute("oldgetReportMobileNumberwiseResult")> String
			' The key must match the MessageName above. The method name alone would select the
			' three-argument overload.
			Dim results() As Object = Me.Invoke("getReportMobileNumberwise1", New Object() {CompanyID, MobileNumber})
			Return CType(results(0),String)
		End Function
		
		Public Overloads Sub getReportMobileNumberwise1Async(ByVal CompanyID As Double, ByVal MobileNumber As String)
			Me.getReportMobileNumberwise1Async(CompanyID, MobileNumber, Nothing)
		End Sub
		
		Public Overloads Sub getReportMobileNumberwise1Async(ByVal CompanyID As Double, ByVal MobileNumber As String, ByVal userState As Object)
			If (Me.getReportMobileNumberwise1OperationCompleted Is Nothing) Then
				Me.getReportMobileNumberwise1OperationCompleted = AddressOf Me.OngetReportMobileNumberwise1OperationCompleted
			End If
			Me.InvokeAsync("getReportMobileNumberwise1", New Object() {CompanyID, MobileNumber}, Me.getReportMobileNumberwise1OperationCompleted, userState)
		End Sub
		
		Private Sub OngetReportMobileNumberwise1OperationCompleted(ByVal arg As Object)
			If (Not (Me.getReportMobileNumberwise1CompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent getReportMobileNumberwise1Completed(Me, New getReportMobileNumberwise1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' The three-argument form with Place uses the new-prefixed wire names under the Invoke key
		''' getReportTextwise.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/newgetReportTextwise", RequestElementName:="newgetReportTextwise", RequestNamespace:="http://tempuri.org/", ResponseElementName:="newgetReportTextwiseResponse", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function getReportTextwise(ByVal CompanyID As Double, ByVal Text As String, ByVal Place As Short) As <System.Xml.Serialization.XmlElementAttribute("newgetReportTextwiseResult")> String
			' CompanyID goes as Double in all eight report methods, while the balance and
			' sender-name operations take it as Short. A Short value widens to Double without
			' loss, for example 512 becomes 512.0.
			Dim results() As Object = Me.Invoke("getReportTextwise", New Object() {CompanyID, Text, Place})
			Return CType(results(0),String)
		End Function
		
		Public Overloads Sub getReportTextwiseAsync(ByVal CompanyID As Double, ByVal Text As String, ByVal Place As Short)
			Me.getReportTextwiseAsync(CompanyID, Text, Place, Nothing)
		End Sub
		
		Public Overloads Sub getReportTextwiseAsync(ByVal CompanyID As Double, ByVal Text As String, ByVal Place As Short, ByVal userState As Object)
			If (Me.getReportTextwiseOperationCompleted Is Nothing) Then
				Me.getReportTextwiseOperationCompleted = AddressOf Me.OngetReportTextwiseOperationCompleted
			End If
			Me.InvokeAsync("getReportTextwise", New Object() {CompanyID, Text, Place}, Me.getReportTextwiseOperationCompleted, userState)
		End Sub
		
		Private Sub OngetReportTextwiseOperationCompleted(ByVal arg As Object)
			If (Not (Me.getReportTextwiseCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent getReportTextwiseCompleted(Me, New getReportTextwiseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' MessageName registers this two-argument overload as getReportTextwise1, sending the
		''' old-prefixed wire action.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(MessageName:="getReportTextwise1"),  _
		 System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/oldgetReportTextwise", RequestElementName:="oldgetReportTextwise", RequestNamespace:="http://tempuri.org/", ResponseElementName:="oldgetReportTextwiseResponse", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function getReportTextwise(ByVal CompanyID As Double, ByVal Text As String) As <System.Xml.Serialization.XmlElementAttribute("oldgetReportTextwiseResult")> String
			' The key must match the MessageName above, or Invoke binds to the three-argument
			' overload.
			Dim results() As Object = Me.Invoke("getReportTextwise1", New Object() {CompanyID, Text})
			Return CType(results(0),String)
		End Function
		
		Public Overloads Sub getReportTextwise1Async(ByVal CompanyID As Double, ByVal Text As String)
			Me.getReportTextwise1Async(CompanyID, Text, Nothing)
		End Sub
		
		Public Overloads Sub getReportTextwise1Async(ByVal CompanyID As Double, ByVal Text As String, ByVal userState As Object)
			If (Me.getReportTextwise1OperationCompleted Is Nothing) Then
				Me.getReportTextwise1OperationCompleted = AddressOf Me.OngetReportTextwise1OperationCompleted
			End If
			Me.InvokeAsync("getReportTextwise1", New Object() {CompanyID, Text}, Me.getReportTextwise1OperationCompleted, userState)
		End Sub
		
		Private Sub OngetReportTextwise1OperationCompleted(ByVal arg As Object)
			If (Not (Me.getReportTextwise1CompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent getReportTextwise1Completed(Me, New getReportTextwise1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' The wire names spell Namewise with a lower-case w, while the method and its Invoke key
		''' spell NameWise. Each spelling must stay as written in its own place.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/newgetReportNamewise", RequestElementName:="newgetReportNamewise", RequestNamespace:="http://tempuri.org/", ResponseElementName:="newgetReportNamewiseResponse", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function getReportNameWise(ByVal CompanyID As Double, ByVal Name As String, ByVal Place As Short) As <System.Xml.Serialization.XmlElementAttribute("newgetReportNamewiseResult")> String
			Dim results() As Object = Me.Invoke("getReportNameWise", New Object() {CompanyID, Name, Place})
			Return CType(results(0),String)
		End Function
		
		Public Overloads Sub getReportNameWiseAsync(ByVal CompanyID As Double, ByVal Name As String, ByVal Place As Short)
			Me.getReportNameWiseAsync(CompanyID, Name, Place, Nothing)
		End Sub
		
		Public Overloads Sub getReportNameWiseAsync(ByVal CompanyID As Double, ByVal Name As String, ByVal Place As Short, ByVal userState As Object)
			If (Me.getReportNameWiseOperationCompleted Is Nothing) Then
				Me.getReportNameWiseOperationCompleted = AddressOf Me.OngetReportNameWiseOperationCompleted
			End If
			Me.InvokeAsync("getReportNameWise", New Object() {CompanyID, Name, Place}, Me.getReportNameWiseOperationCompleted, userState)
		End Sub
		
		Private Sub OngetReportNameWiseOperationCompleted(ByVal arg As Object)
			If (Not (Me.getReportNameWiseCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent getReportNameWiseCompleted(Me, New getReportNameWiseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' MessageName registers this two-argument overload as getReportNameWise1. On the wire it
		''' sends the old-prefixed Namewise action.
		''' </summary>
		<System.Web.Services.WebMethodAttribute(MessageName:="getReportNameWise1"),  _
		 System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/oldgetReportNamewise", RequestElementName:="oldgetReportNamewise", RequestNamespace:="http://tempuri.org/", ResponseElementName:="oldgetReportNamewiseResponse", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function getReportNameWise(ByVal CompanyID As Double, ByVal Name As String) As <System.Xml.Serialization.XmlElementAttribute("oldgetReportNamewiseResult")> String
			' The key must match the MessageName above, or Invoke binds to the three-argument
			' overload.
			Dim results() As Object = Me.Invoke("getReportNameWise1", New Object() {CompanyID, Name})
			Return CType(results(0),String)
		End Function
		
		Public Overloads Sub getReportNameWise1Async(ByVal CompanyID As Double, ByVal Name As String)
			Me.getReportNameWise1Async(CompanyID, Name, Nothing)
		End Sub
		
		Public Overloads Sub getReportNameWise1Async(ByVal CompanyID As Double, ByVal Name As String, ByVal userState As Object)
			If (Me.getReportNameWise1OperationCompleted Is Nothing) Then
				Me.getReportNameWise1OperationCompleted = AddressOf Me.OngetReportNameWise1OperationCompleted
			End If
			Me.InvokeAsync("getReportNameWise1", New Object() {CompanyID, Name}, Me.getReportNameWise1OperationCompleted, userState)
		End Sub
		
		Private Sub OngetReportNameWise1OperationCompleted(ByVal arg As Object)
			If (Not (Me.getReportNameWise1CompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent getReportNameWise1Completed(Me, New getReportNameWise1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' The password goes in the request body as plain String content. The result comes back as
		''' Double.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IsValidUser", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function IsValidUser(ByVal CompanyID As Short, ByVal AdminUserName As String, ByVal AdminPassword As String) As Double
			' AdminUserName and AdminPassword are both Strings and sit next to each other. Passing
			' them in the wrong order compiles and sends the name as the password and the password
			' as the name.
			Dim results() As Object = Me.Invoke("IsValidUser", New Object() {CompanyID, AdminUserName, AdminPassword})
			' A Nothing slot converts to 0 under VB rules. A 0 from this method can therefore come
			' from a service answer of 0 or from an empty reply.
			Return CType(results(0),Double)
		End Function
		
		Public Overloads Sub IsValidUserAsync(ByVal CompanyID As Short, ByVal AdminUserName As String, ByVal AdminPassword As String)
			Me.IsValidUserAsync(CompanyID, AdminUserName, AdminPassword, Nothing)
		End Sub
		
		Public Overloads Sub IsValidUserAsync(ByVal CompanyID As Short, ByVal AdminUserName As String, ByVal AdminPassword As String, ByVal userState As Object)
			If (Me.IsValidUserOperationCompleted Is Nothing) Then
				Me.IsValidUserOperationCompleted = AddressOf Me.OnIsValidUserOperationCompleted
			End If
			Me.InvokeAsync("IsValidUser", New Object() {CompanyID, AdminUserName, AdminPassword}, Me.IsValidUserOperationCompleted, userState)
		End Sub
		
		Private Sub OnIsValidUserOperationCompleted(ByVal arg As Object)
			If (Not (Me.IsValidUserCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent IsValidUserCompleted(Me, New IsValidUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' The same arguments and result type as IsValidUser, sent to a separate action.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IsValidUserDVAT", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function IsValidUserDVAT(ByVal CompanyID As Short, ByVal AdminUserName As String, ByVal AdminPassword As String) As Double
			' This takes the same argument list as IsValidUser, so choosing the wrong method at a
			' call site compiles and sends the request to the other action.
			Dim results() As Object = Me.Invoke("IsValidUserDVAT", New Object() {CompanyID, AdminUserName, AdminPassword})
			Return CType(results(0),Double)
		End Function
		
		Public Overloads Sub IsValidUserDVATAsync(ByVal CompanyID As Short, ByVal AdminUserName As String, ByVal AdminPassword As String)
			Me.IsValidUserDVATAsync(CompanyID, AdminUserName, AdminPassword, Nothing)
		End Sub
		
		Public Overloads Sub IsValidUserDVATAsync(ByVal CompanyID As Short, ByVal AdminUserName As String, ByVal AdminPassword As String, ByVal userState As Object)
			If (Me.IsValidUserDVATOperationCompleted Is Nothing) Then
				Me.IsValidUserDVATOperationCompleted = AddressOf Me.OnIsValidUserDVATOperationCompleted
			End If
			Me.InvokeAsync("IsValidUserDVAT", New Object() {CompanyID, AdminUserName, AdminPassword}, Me.IsValidUserDVATOperationCompleted, userState)
		End Sub
		
		Private Sub OnIsValidUserDVATOperationCompleted(ByVal arg As Object)
			If (Not (Me.IsValidUserDVATCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent IsValidUserDVATCompleted(Me, New IsValidUserDVATCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' The same as IsValidUser, with a Short Place argument added last.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/NewIsValidUser", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function NewIsValidUser(ByVal CompanyID As Short, ByVal AdminUserName As String, ByVal AdminPassword As String, ByVal Place As Short) As Double
			' The order is CompanyID, AdminUserName, AdminPassword, then Place. CompanyID and
			' Place are both Short, so only their position tells them apart.
			Dim results() As Object = Me.Invoke("NewIsValidUser", New Object() {CompanyID, AdminUserName, AdminPassword, Place})
			Return CType(results(0),Double)
		End Function
		
		Public Overloads Sub NewIsValidUserAsync(ByVal CompanyID As Short, ByVal AdminUserName As String, ByVal AdminPassword As String, ByVal Place As Short)
			Me.NewIsValidUserAsync(CompanyID, AdminUserName, AdminPassword, Place, Nothing)
		End Sub
		
		Public Overloads Sub NewIsValidUserAsync(ByVal CompanyID As Short, ByVal AdminUserName As String, ByVal AdminPassword As String, ByVal Place As Short, ByVal userState As Object)
			If (Me.NewIsValidUserOperationCompleted Is Nothing) Then
				Me.NewIsValidUserOperationCompleted = AddressOf Me.OnNewIsValidUserOperationCompleted
			End If
			Me.InvokeAsync("NewIsValidUser", New Object() {CompanyID, AdminUserName, AdminPassword, Place}, Me.NewIsValidUserOperationCompleted, userState)
		End Sub
		
		Private Sub OnNewIsValidUserOperationCompleted(ByVal arg As Object)
			If (Not (Me.NewIsValidUserCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent NewIsValidUserCompleted(Me, New NewIsValidUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' Takes no arguments and returns a DataSet. The cast yields Nothing if the reply holds no
		''' DataSet.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getEventCalander", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function getEventCalander() As System.Data.DataSet
			' Identical calls send identical requests, and nothing here caches the returned
			' DataSet. Each call fetches it again from the service.
			Dim results() As Object = Me.Invoke("getEventCalander", New Object(-1) {})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Overloads Sub getEventCalanderAsync()
			Me.getEventCalanderAsync(Nothing)
		End Sub
		
		Public Overloads Sub getEventCalanderAsync(ByVal userState As Object)
			If (Me.getEventCalanderOperationCompleted Is Nothing) Then
				Me.getEventCalanderOperationCompleted = AddressOf Me.OngetEventCalanderOperationCompleted
			End If
			Me.InvokeAsync("getEventCalander", New Object(-1) {}, Me.getEventCalanderOperationCompleted, userState)
		End Sub
		
		Private Sub OngetEventCalanderOperationCompleted(ByVal arg As Object)
			If (Not (Me.getEventCalanderCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent getEventCalanderCompleted(Me, New getEventCalanderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' The same shape as getEventCalander, returning a DataSet.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getEventMaster", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function getEventMaster() As System.Data.DataSet
			' The request has the same empty wrapped shape as getEventCalander. Only the action
			' and the element name tell the service which operation to run.
			Dim results() As Object = Me.Invoke("getEventMaster", New Object(-1) {})
			' The returned DataSet is a new object built from this reply, and the class keeps no
			' reference to it. The caller may change or dispose it freely.
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Overloads Sub getEventMasterAsync()
			Me.getEventMasterAsync(Nothing)
		End Sub
		
		Public Overloads Sub getEventMasterAsync(ByVal userState As Object)
			If (Me.getEventMasterOperationCompleted Is Nothing) Then
				Me.getEventMasterOperationCompleted = AddressOf Me.OngetEventMasterOperationCompleted
			End If
			Me.InvokeAsync("getEventMaster", New Object(-1) {}, Me.getEventMasterOperationCompleted, userState)
		End Sub
		
		Private Sub OngetEventMasterOperationCompleted(ByVal arg As Object)
			If (Not (Me.getEventMasterCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent getEventMasterCompleted(Me, New getEventMasterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' Fourteen positional String arguments ending with three CD keys, and AuthHeaderValue is
		''' sent as a header. The result is an Integer.
		''' </summary>
		<System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
		 System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActivateSMSServiceDealer", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function ActivateSMSServiceDealer(ByVal ContactName As String, ByVal CompanyName As String, ByVal Address As String, ByVal City As String, ByVal State As String, ByVal PinCode As String, ByVal Ph1 As String, ByVal Ph2 As String, ByVal Mobile As String, ByVal Email As String, ByVal ProductFrom As String, ByVal CDKey1 As String, ByVal CDKey2 As String, ByVal CDKey3 As String) As Integer
			' All fourteen values are Strings, with no type difference between neighbours. City
			' and State, or Ph1 and Ph2, can be swapped at a call site without a compile error,
			' and each then goes out under the other's element name.
			Dim results() As Object = Me.Invoke("ActivateSMSServiceDealer", New Object() {ContactName, CompanyName, Address, City, State, PinCode, Ph1, Ph2, Mobile, Email, ProductFrom, CDKey1, CDKey2, CDKey3})
			Return CType(results(0),Integer)
		End Function
		
		Public Overloads Sub ActivateSMSServiceDealerAsync(ByVal ContactName As String, ByVal CompanyName As String, ByVal Address As String, ByVal City As String, ByVal State As String, ByVal PinCode As String, ByVal Ph1 As String, ByVal Ph2 As String, ByVal Mobile As String, ByVal Email As String, ByVal ProductFrom As String, ByVal CDKey1 As String, ByVal CDKey2 As String, ByVal CDKey3 As String)
			Me.ActivateSMSServiceDealerAsync(ContactName, CompanyName, Address, City, State, PinCode, Ph1, Ph2, Mobile, Email, ProductFrom, CDKey1, CDKey2, CDKey3, Nothing)
		End Sub
		
		Public Overloads Sub ActivateSMSServiceDealerAsync(ByVal ContactName As String, ByVal CompanyName As String, ByVal Address As String, ByVal City As String, ByVal State As String, ByVal PinCode As String, ByVal Ph1 As String, ByVal Ph2 As String, ByVal Mobile As String, ByVal Email As String, ByVal ProductFrom As String, ByVal CDKey1 As String, ByVal CDKey2 As String, ByVal CDKey3 As String, ByVal userState As Object)
			If (Me.ActivateSMSServiceDealerOperationCompleted Is Nothing) Then
				Me.ActivateSMSServiceDealerOperationCompleted = AddressOf Me.OnActivateSMSServiceDealerOperationCompleted
			End If
			Me.InvokeAsync("ActivateSMSServiceDealer", New Object() {ContactName, CompanyName, Address, City, State, PinCode, Ph1, Ph2, Mobile, Email, ProductFrom, CDKey1, CDKey2, CDKey3}, Me.ActivateSMSServiceDealerOperationCompleted, userState)
		End Sub
		
		Private Sub OnActivateSMSServiceDealerOperationCompleted(ByVal arg As Object)
			If (Not (Me.ActivateSMSServiceDealerCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent ActivateSMSServiceDealerCompleted(Me, New ActivateSMSServiceDealerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' Takes no arguments, sends the header and returns a String.
		''' </summary>
		<System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
		 System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/test11", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function test11() As String
			' No body values go with this request, so the header is the only data the caller
			' supplies.
			Dim results() As Object = Me.Invoke("test11", New Object(-1) {})
			Return CType(results(0),String)
		End Function
		
		Public Overloads Sub test11Async()
			Me.test11Async(Nothing)
		End Sub
		
		Public Overloads Sub test11Async(ByVal userState As Object)
			If (Me.test11OperationCompleted Is Nothing) Then
				Me.test11OperationCompleted = AddressOf Me.Ontest11OperationCompleted
			End If
			Me.InvokeAsync("test11", New Object(-1) {}, Me.test11OperationCompleted, userState)
		End Sub
		
		Private Sub Ontest11OperationCompleted(ByVal arg As Object)
			If (Not (Me.test11CompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent test11Completed(Me, New test11CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' Sends the header. CompanyID goes as Double here, although other operations use Short.
		''' </summary>
		<System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
		 System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/setDNDSMSService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function setDNDSMSService(ByVal CompanyID As Double, ByVal UserName As String) As Boolean
			' A Short CompanyID from other operations widens here without loss, for example 300
			' becomes 300.0. Going back from Double to Short needs an explicit narrowing
			' conversion.
			Dim results() As Object = Me.Invoke("setDNDSMSService", New Object() {CompanyID, UserName})
			Return CType(results(0),Boolean)
		End Function
		
		Public Overloads Sub setDNDSMSServiceAsync(ByVal CompanyID As Double, ByVal UserName As String)
			Me.setDNDSMSServiceAsync(CompanyID, UserName, Nothing)
		End Sub
		
		Public Overloads Sub setDNDSMSServiceAsync(ByVal CompanyID As Double, ByVal UserName As String, ByVal userState As Object)
			If (Me.setDNDSMSServiceOperationCompleted Is Nothing) Then
				Me.setDNDSMSServiceOperationCompleted = AddressOf Me.OnsetDNDSMSServiceOperationCompleted
			End If
			Me.InvokeAsync("setDNDSMSService", New Object() {CompanyID, UserName}, Me.setDNDSMSServiceOperationCompleted, userState)
		End Sub
		
		Private Sub OnsetDNDSMSServiceOperationCompleted(ByVal arg As Object)
			If (Not (Me.setDNDSMSServiceCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent setDNDSMSServiceCompleted(Me, New setDNDSMSServiceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' The same arguments and header as setDNDSMSService.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/removeDNDSMSService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
		 System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue")>  _
		Public Function removeDNDSMSService(ByVal CompanyID As Double, ByVal UserName As String) As Boolean
			Dim results() As Object = Me.Invoke("removeDNDSMSService", New Object() {CompanyID, UserName})
			Return CType(results(0),Boolean)
		End Function
		
		Public Overloads Sub removeDNDSMSServiceAsync(ByVal CompanyID As Double, ByVal UserName As String)
			Me.removeDNDSMSServiceAsync(CompanyID, UserName, Nothing)
		End Sub
		
		Public Overloads Sub removeDNDSMSServiceAsync(ByVal CompanyID As Double, ByVal UserName As String, ByVal userState As Object)
			If (Me.removeDNDSMSServiceOperationCompleted Is Nothing) Then
				Me.removeDNDSMSServiceOperationCompleted = AddressOf Me.OnremoveDNDSMSServiceOperationCompleted
			End If
			Me.InvokeAsync("removeDNDSMSService", New Object() {CompanyID, UserName}, Me.removeDNDSMSServiceOperationCompleted, userState)
		End Sub
		
		Private Sub OnremoveDNDSMSServiceOperationCompleted(ByVal arg As Object)
			If (Not (Me.removeDNDSMSServiceCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent removeDNDSMSServiceCompleted(Me, New removeDNDSMSServiceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' Sends the header and returns a DataSet.
		''' </summary>
		<System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
		 System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getAllDNDActivatedCompany", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function getAllDNDActivatedCompany() As System.Data.DataSet
			Dim results() As Object = Me.Invoke("getAllDNDActivatedCompany", New Object(-1) {})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Overloads Sub getAllDNDActivatedCompanyAsync()
			Me.getAllDNDActivatedCompanyAsync(Nothing)
		End Sub
		
		Public Overloads Sub getAllDNDActivatedCompanyAsync(ByVal userState As Object)
			If (Me.getAllDNDActivatedCompanyOperationCompleted Is Nothing) Then
				Me.getAllDNDActivatedCompanyOperationCompleted = AddressOf Me.OngetAllDNDActivatedCompanyOperationCompleted
			End If
			Me.InvokeAsync("getAllDNDActivatedCompany", New Object(-1) {}, Me.getAllDNDActivatedCompanyOperationCompleted, userState)
		End Sub
		
		Private Sub OngetAllDNDActivatedCompanyOperationCompleted(ByVal arg As Object)
			If (Not (Me.getAllDNDActivatedCompanyCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent getAllDNDActivatedCompanyCompleted(Me, New getAllDNDActivatedCompanyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' Both keys go in the body, and the header is sent as well. The result is Boolean.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckLastRegistration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
		 System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue")>  _
		Public Function CheckLastRegistration(ByVal CdKey As String, ByVal RegKey As String) As Boolean
			' CdKey comes first and RegKey second. Both are Strings, so the compiler does not
			' check their order.
			Dim results() As Object = Me.Invoke("CheckLastRegistration", New Object() {CdKey, RegKey})
			Return CType(results(0),Boolean)
		End Function
		
		Public Overloads Sub CheckLastRegistrationAsync(ByVal CdKey As String, ByVal RegKey As String)
			Me.CheckLastRegistrationAsync(CdKey, RegKey, Nothing)
		End Sub
		
		Public Overloads Sub CheckLastRegistrationAsync(ByVal CdKey As String, ByVal RegKey As String, ByVal userState As Object)
			If (Me.CheckLastRegistrationOperationCompleted Is Nothing) Then
				Me.CheckLastRegistrationOperationCompleted = AddressOf Me.OnCheckLastRegistrationOperationCompleted
			End If
			Me.InvokeAsync("CheckLastRegistration", New Object() {CdKey, RegKey}, Me.CheckLastRegistrationOperationCompleted, userState)
		End Sub
		
		Private Sub OnCheckLastRegistrationOperationCompleted(ByVal arg As Object)
			If (Not (Me.CheckLastRegistrationCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent CheckLastRegistrationCompleted(Me, New CheckLastRegistrationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' A single key plus the header. The result is Boolean.
		''' </summary>
		<System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
		 System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckCDKey", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function CheckCDKey(ByVal CdKey As String) As Boolean
			Dim results() As Object = Me.Invoke("CheckCDKey", New Object() {CdKey})
			Return CType(results(0),Boolean)
		End Function
		
		Public Overloads Sub CheckCDKeyAsync(ByVal CdKey As String)
			Me.CheckCDKeyAsync(CdKey, Nothing)
		End Sub
		
		Public Overloads Sub CheckCDKeyAsync(ByVal CdKey As String, ByVal userState As Object)
			If (Me.CheckCDKeyOperationCompleted Is Nothing) Then
				Me.CheckCDKeyOperationCompleted = AddressOf Me.OnCheckCDKeyOperationCompleted
			End If
			Me.InvokeAsync("CheckCDKey", New Object() {CdKey}, Me.CheckCDKeyOperationCompleted, userState)
		End Sub
		
		Private Sub OnCheckCDKeyOperationCompleted(ByVal arg As Object)
			If (Not (Me.CheckCDKeyCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent CheckCDKeyCompleted(Me, New CheckCDKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' The same seven arguments and order as SendBulkSMS, but a String reply comes back.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/testSMS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function testSMS(ByVal CompanyID As Short, ByVal MobileDetail As String, ByVal AdminId As Double, ByVal TextMsg As String, ByVal sender As String, ByVal RelianceSenderNo As String, ByVal Salutation As String) As String
			' No header goes with this call, although it sends the same seven values as
			' SendBulkSMS. The service's text is the only reply the caller gets for that set of
			' arguments.
			Dim results() As Object = Me.Invoke("testSMS", New Object() {CompanyID, MobileDetail, AdminId, TextMsg, sender, RelianceSenderNo, Salutation})
			Return CType(results(0),String)
		End Function
		
		Public Overloads Sub testSMSAsync(ByVal CompanyID As Short, ByVal MobileDetail As String, ByVal AdminId As Double, ByVal TextMsg As String, ByVal sender As String, ByVal RelianceSenderNo As String, ByVal Salutation As String)
			Me.testSMSAsync(CompanyID, MobileDetail, AdminId, TextMsg, sender, RelianceSenderNo, Salutation, Nothing)
		End Sub
		
		Public Overloads Sub testSMSAsync(ByVal CompanyID As Short, ByVal MobileDetail As String, ByVal AdminId As Double, ByVal TextMsg As String, ByVal sender As String, ByVal RelianceSenderNo As String, ByVal Salutation As String, ByVal userState As Object)
			If (Me.testSMSOperationCompleted Is Nothing) Then
				Me.testSMSOperationCompleted = AddressOf Me.OntestSMSOperationCompleted
			End If
			Me.InvokeAsync("testSMS", New Object() {CompanyID, MobileDetail, AdminId, TextMsg, sender, RelianceSenderNo, Salutation}, Me.testSMSOperationCompleted, userState)
		End Sub
		
		Private Sub OntestSMSOperationCompleted(ByVal arg As Object)
			If (Not (Me.testSMSCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent testSMSCompleted(Me, New testSMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' Sends the header and returns a DomainDetails object deserialized from the reply.
		''' </summary>
		<System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
		 System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getDomainDetail", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function getDomainDetail(ByVal DomainName As String) As DomainDetails
			Dim results() As Object = Me.Invoke("getDomainDetail", New Object() {DomainName})
			Return CType(results(0),DomainDetails)
		End Function
		
		Public Overloads Sub getDomainDetailAsync(ByVal DomainName As String)
			Me.getDomainDetailAsync(DomainName, Nothing)
		End Sub
		
		Public Overloads Sub getDomainDetailAsync(ByVal DomainName As String, ByVal userState As Object)
			If (Me.getDomainDetailOperationCompleted Is Nothing) Then
				Me.getDomainDetailOperationCompleted = AddressOf Me.OngetDomainDetailOperationCompleted
			End If
			Me.InvokeAsync("getDomainDetail", New Object() {DomainName}, Me.getDomainDetailOperationCompleted, userState)
		End Sub
		
		Private Sub OngetDomainDetailOperationCompleted(ByVal arg As Object)
			If (Not (Me.getDomainDetailCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent getDomainDetailCompleted(Me, New getDomainDetailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		<System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
		 System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getMan", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function getMan(ByVal txt As String) As todo
			Dim results() As Object = Me.Invoke("getMan", New Object() {txt})
			Return CType(results(0),todo)
		End Function
		
		Public Overloads Sub getManAsync(ByVal txt As String)
			Me.getManAsync(txt, Nothing)
		End Sub
		
		Public Overloads Sub getManAsync(ByVal txt As String, ByVal userState As Object)
			If (Me.getManOperationCompleted Is Nothing) Then
				Me.getManOperationCompleted = AddressOf Me.OngetManOperationCompleted
			End If
			Me.InvokeAsync("getMan", New Object() {txt}, Me.getManOperationCompleted, userState)
		End Sub
		
		Private Sub OngetManOperationCompleted(ByVal arg As Object)
			If (Not (Me.getManCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent getManCompleted(Me, New getManCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' Sends the header and returns a DataSet for the given CompanyID and Place.
		''' </summary>
		<System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
		 System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getSMSSenderName", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function getSMSSenderName(ByVal CompanyID As Short, ByVal Place As Short) As System.Data.DataSet
			Dim results() As Object = Me.Invoke("getSMSSenderName", New Object() {CompanyID, Place})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Overloads Sub getSMSSenderNameAsync(ByVal CompanyID As Short, ByVal Place As Short)
			Me.getSMSSenderNameAsync(CompanyID, Place, Nothing)
		End Sub
		
		Public Overloads Sub getSMSSenderNameAsync(ByVal CompanyID As Short, ByVal Place As Short, ByVal userState As Object)
			If (Me.getSMSSenderNameOperationCompleted Is Nothing) Then
				Me.getSMSSenderNameOperationCompleted = AddressOf Me.OngetSMSSenderNameOperationCompleted
			End If
			Me.InvokeAsync("getSMSSenderName", New Object() {CompanyID, Place}, Me.getSMSSenderNameOperationCompleted, userState)
		End Sub
		
		Private Sub OngetSMSSenderNameOperationCompleted(ByVal arg As Object)
			If (Not (Me.getSMSSenderNameCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent getSMSSenderNameCompleted(Me, New getSMSSenderNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' The argument order is SenderName, MobileNumber, CompanyID, then Place. This differs from
		''' the other sender-name operations, which put CompanyID before Place at the end.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/setSMSSenderName", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
		 System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue")>  _
		Public Function setSMSSenderName(ByVal SenderName As String, ByVal MobileNumber As String, ByVal CompanyID As Short, ByVal Place As Short) As Boolean
			Dim results() As Object = Me.Invoke("setSMSSenderName", New Object() {SenderName, MobileNumber, CompanyID, Place})
			Return CType(results(0),Boolean)
		End Function
		
		Public Overloads Sub setSMSSenderNameAsync(ByVal SenderName As String, ByVal MobileNumber As String, ByVal CompanyID As Short, ByVal Place As Short)
			Me.setSMSSenderNameAsync(SenderName, MobileNumber, CompanyID, Place, Nothing)
		End Sub
		
		Public Overloads Sub setSMSSenderNameAsync(ByVal SenderName As String, ByVal MobileNumber As String, ByVal CompanyID As Short, ByVal Place As Short, ByVal userState As Object)
			If (Me.setSMSSenderNameOperationCompleted Is Nothing) Then
				Me.setSMSSenderNameOperationCompleted = AddressOf Me.OnsetSMSSenderNameOperationCompleted
			End If
			Me.InvokeAsync("setSMSSenderName", New Object() {SenderName, MobileNumber, CompanyID, Place}, Me.setSMSSenderNameOperationCompleted, userState)
		End Sub
		
		Private Sub OnsetSMSSenderNameOperationCompleted(ByVal arg As Object)
			If (Not (Me.setSMSSenderNameCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent setSMSSenderNameCompleted(Me, New setSMSSenderNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' SenderID goes as Double, followed by the Short CompanyID and Place. The header is sent.
		''' </summary>
		<System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
		 System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DeleteSMSSenderName", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function DeleteSMSSenderName(ByVal SenderID As Double, ByVal CompanyID As Short, ByVal Place As Short) As Boolean
			Dim results() As Object = Me.Invoke("DeleteSMSSenderName", New Object() {SenderID, CompanyID, Place})
			Return CType(results(0),Boolean)
		End Function
		
		Public Overloads Sub DeleteSMSSenderNameAsync(ByVal SenderID As Double, ByVal CompanyID As Short, ByVal Place As Short)
			Me.DeleteSMSSenderNameAsync(SenderID, CompanyID, Place, Nothing)
		End Sub
		
		Public Overloads Sub DeleteSMSSenderNameAsync(ByVal SenderID As Double, ByVal CompanyID As Short, ByVal Place As Short, ByVal userState As Object)
			If (Me.DeleteSMSSenderNameOperationCompleted Is Nothing) Then
				Me.DeleteSMSSenderNameOperationCompleted = AddressOf Me.OnDeleteSMSSenderNameOperationCompleted
			End If
			Me.InvokeAsync("DeleteSMSSenderName", New Object() {SenderID, CompanyID, Place}, Me.DeleteSMSSenderNameOperationCompleted, userState)
		End Sub
		
		Private Sub OnDeleteSMSSenderNameOperationCompleted(ByVal arg As Object)
			If (Not (Me.DeleteSMSSenderNameCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent DeleteSMSSenderNameCompleted(Me, New DeleteSMSSenderNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' Sends the header. The result comes back as an Integer, and no conversion is applied
		''' here.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getPayrollActivationDate", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
		 System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue")>  _
		Public Function getPayrollActivationDate(ByVal CDKey As String) As Integer
			Dim results() As Object = Me.Invoke("getPayrollActivationDate", New Object() {CDKey})
			Return CType(results(0),Integer)
		End Function
		
		Public Overloads Sub getPayrollActivationDateAsync(ByVal CDKey As String)
			Me.getPayrollActivationDateAsync(CDKey, Nothing)
		End Sub
		
		Public Overloads Sub getPayrollActivationDateAsync(ByVal CDKey As String, ByVal userState As Object)
			If (Me.getPayrollActivationDateOperationCompleted Is Nothing) Then
				Me.getPayrollActivationDateOperationCompleted = AddressOf Me.OngetPayrollActivationDateOperationCompleted
			End If
			Me.InvokeAsync("getPayrollActivationDate", New Object() {CDKey}, Me.getPayrollActivationDateOperationCompleted, userState)
		End Sub
		
		Private Sub OngetPayrollActivationDateOperationCompleted(ByVal arg As Object)
			If (Not (Me.getPayrollActivationDateCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent getPayrollActivationDateCompleted(Me, New getPayrollActivationDateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' Eighteen positional arguments: thirteen Double amounts, then four Strings, then FYear as
		''' Double. Swapping two of the Double amounts at a call site still compiles but sends the
		''' wrong figures to the service. The result comes back as one String.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CalculateTax", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function CalculateTax(ByVal txtSalary As Double, ByVal txtIFHProperty As Double, ByVal txtBIncome As Double, ByVal txtOthers As Double, ByVal txtOtherIncome As Double, ByVal txtDUs80 As Double, ByVal txtChild As Double, ByVal txtParent As Double, ByVal txtOtherDeduction As Double, ByVal txt20Tax As Double, ByVal txt10Tax As Double, ByVal txtSOWSTTaxpaid As Double, ByVal txtWFCountries As Double, ByVal txtAIncome As String, ByVal rdoLstStatus As String, ByVal rdoLstComType As String, ByVal rdoIndstatus As String, ByVal FYear As Double) As String
			' The array order is the wire order and must mirror the parameter list exactly, in
			' both this method and CalculateTaxAsync.
			Dim results() As Object = Me.Invoke("CalculateTax", New Object() {txtSalary, txtIFHProperty, txtBIncome, txtOthers, txtOtherIncome, txtDUs80, txtChild, txtParent, txtOtherDeduction, txt20Tax, txt10Tax, txtSOWSTTaxpaid, txtWFCountries, txtAIncome, rdoLstStatus, rdoLstComType, rdoIndstatus, FYear})
			Return CType(results(0),String)
		End Function
		
		Public Overloads Sub CalculateTaxAsync(ByVal txtSalary As Double, ByVal txtIFHProperty As Double, ByVal txtBIncome As Double, ByVal txtOthers As Double, ByVal txtOtherIncome As Double, ByVal txtDUs80 As Double, ByVal txtChild As Double, ByVal txtParent As Double, ByVal txtOtherDeduction As Double, ByVal txt20Tax As Double, ByVal txt10Tax As Double, ByVal txtSOWSTTaxpaid As Double, ByVal txtWFCountries As Double, ByVal txtAIncome As String, ByVal rdoLstStatus As String, ByVal rdoLstComType As String, ByVal rdoIndstatus As String, ByVal FYear As Double)
			Me.CalculateTaxAsync(txtSalary, txtIFHProperty, txtBIncome, txtOthers, txtOtherIncome, txtDUs80, txtChild, txtParent, txtOtherDeduction, txt20Tax, txt10Tax, txtSOWSTTaxpaid, txtWFCountries, txtAIncome, rdoLstStatus, rdoLstComType, rdoIndstatus, FYear, Nothing)
		End Sub
		
		Public Overloads Sub CalculateTaxAsync(ByVal txtSalary As Double, ByVal txtIFHProperty As Double, ByVal txtBIncome As Double, ByVal txtOthers As Double, ByVal txtOtherIncome As Double, ByVal txtDUs80 As Double, ByVal txtChild As Double, ByVal txtParent As Double, ByVal txtOtherDeduction As Double, ByVal txt20Tax As Double, ByVal txt10Tax As Double, ByVal txtSOWSTTaxpaid As Double, ByVal txtWFCountries As Double, ByVal txtAIncome As String, ByVal rdoLstStatus As String, ByVal rdoLstComType As String, ByVal rdoIndstatus As String, ByVal FYear As Double, ByVal userState As Object)
			If (Me.CalculateTaxOperationCompleted Is Nothing) Then
				Me.CalculateTaxOperationCompleted = AddressOf Me.OnCalculateTaxOperationCompleted
			End If
			' This must list the same eighteen values in the same order as CalculateTax does.
			Me.InvokeAsync("CalculateTax", New Object() {txtSalary, txtIFHProperty, txtBIncome, txtOthers, txtOtherIncome, txtDUs80, txtChild, txtParent, txtOtherDeduction, txt20Tax, txt10Tax, txtSOWSTTaxpaid, txtWFCountries, txtAIncome, rdoLstStatus, rdoLstComType, rdoIndstatus, FYear}, Me.CalculateTaxOperationCompleted, userState)
		End Sub
		
		Private Sub OnCalculateTaxOperationCompleted(ByVal arg As Object)
			If (Not (Me.CalculateTaxCompletedEvent) Is Nothing) Then
				Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
				RaiseEvent CalculateTaxCompleted(Me, New CalculateTaxCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
			End If
		End Sub
		
		''' <summary>
		''' Forwards to the base class. userState must be the same object passed to the Async method
		''' being cancelled. Operations started with userState Nothing cannot be picked out one by
		''' one. A cancelled operation still reports through its completion event, with Cancelled
		''' set.
		''' </summary>
		Public Shadows Sub CancelAsync(ByVal userState As Object)
			' Cancelling ends the wait on this side only. It cannot roll back anything the service
			' has already done with a request it received.
			MyBase.CancelAsync(userState)
		End Sub
		
		''' <summary>
		''' Locality is judged from the address text alone, and no name lookup is made. For example,
		''' localhost with port 8080 is local, while the same machine written as a numeric loopback
		''' address with port 8080 is not, because the host text differs. An https address without a
		''' port takes 443 and also fails.
		''' </summary>
		Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
			If ((url Is Nothing)  _
						OrElse (url Is System.String.Empty)) Then
				' A Nothing address is reported as not local. In the Url setter this means a
				' change away from a Nothing base address never touches credentials.
				Return false
			End If
			' Any other string that is not an absolute URI makes the Uri constructor throw. The
			' exception then escapes through the class constructor or the Url setter.
			Dim wsUri As System.Uri = New System.Uri(url)
			' An address with no explicit port takes the scheme default, 80 for http, so it fails
			' the 1024 test.
			If ((wsUri.Port >= 1024)  _
						AndAlso (System.String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
				' Both conditions must hold. For example, host localHost in any letter case with
				' port 1024 gives True, while the same host with port 1023 gives False.
				Return true
			End If
			' This is reached for any absolute URI whose host text or port fails the test above.
			Return false
		End Function
	End Class
	
End Namespace
