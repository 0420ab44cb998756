Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.lansavia
	
	' The rest of the web reference that Service1.vb holds in part: the two operations the
	' registration form calls, the SOAP header, the data types, and the completion delegates and
	' arguments of the asynchronous calls (one class per operation, on a shared generic base).
	
	Partial Public Class Service1
		
		''' <summary>
		''' Asks the licence service for the activation key, the system key and the client count of a
		''' CD key ("part1-part2-part3"). Sends AuthHeaderValue.
		''' </summary>
		<SoapHeaderAttribute("AuthHeaderValue"),  _
		 SoapDocumentMethodAttribute("http://tempuri.org/singlesingleDecodeBuild", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=SoapParameterStyle.Wrapped)>  _
		Public Function singlesingleDecodeBuild(ByVal xmlGet As String) As todo
			' Invoke builds the SOAP request from the attributes above. The arguments are written
			' in the order of the New Object() array inside the wrapper element. The string must
			' match this method's own name, because Invoke looks the method up by that name to
			' read those attributes. With SoapHeaderAttribute, whatever AuthHeaderValue holds at
			' the moment of the call goes out as the request's header, so it must be filled before
			' the first call.
			Dim results() As Object = Me.Invoke("singlesingleDecodeBuild", New Object() {xmlGet})
			Return CType(results(0),todo)
		End Function
		
		''' <summary>
		''' The service's XML node of the given kind ("SMS") for a record.
		''' </summary>
		<SoapDocumentMethodAttribute("http://tempuri.org/getNodeXML", Use:=System.Web.Services.Description.SoapBindingUse.Literal, RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=SoapParameterStyle.Wrapped)>  _
		Public Function getNodeXML(ByVal RecID As String, ByVal NodeType As String) As System.Xml.XmlNode
			' There is no SoapHeaderAttribute on this method, so no AuthHeader goes with this
			' request, whatever AuthHeaderValue holds. Both arguments travel as strings, in the
			' order RecID, NodeType, and the service must receive them in that order.
			Dim results() As Object = Me.Invoke("getNodeXML", New Object() {RecID, NodeType})
			' The result is taken as a bare XmlNode, not a typed class. Whatever XML the service
			' returns for the node kind reaches the caller unparsed, so the caller reads its child
			' elements itself, and a change in the service's layout shows up there rather than
			' here.
			Return CType(results(0),System.Xml.XmlNode)
		End Function
	End Class
	
	<XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
	 XmlRootAttribute([Namespace]:="http://tempuri.org/", IsNullable:=false)>  _
	Partial Public Class AuthHeader
		Inherits SoapHeader
		
		''' <summary>
		''' XmlSerializer writes public fields such as this one as child elements of the header, in
		''' the namespace set on the type. A field left Nothing is left out of the header, not sent
		''' as an empty element.
		''' </summary>
		Public Username As String
		
		''' <summary>
		''' This value goes into the same header as Username, on each call that carries
		''' AuthHeaderValue, and follows the same Nothing rule.
		''' </summary>
		Public Password As String
	End Class
	
	<XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
	Partial Public Class todo
		
		''' <summary>
		''' This field is filled from the response element of the same name. XmlSerializer maps
		''' elements by name, so a renamed field no longer matches and silently stays at its
		''' default, Nothing here, instead of failing.
		''' </summary>
		Public ActivationKey As String
		
		''' <summary>
		''' This field uses the same name mapping as ActivationKey, so a key the response omits
		''' stays Nothing.
		''' </summary>
		Public SystemKey As String
		
		''' <summary>
		''' Because this field is an Integer, a count the response omits stays 0, not Nothing. A
		''' caller cannot tell a missing count from a real count of 0.
		''' </summary>
		Public ClientCount As Integer
	End Class
	
	<XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
	Partial Public Class SMSDetail
	End Class
	
	<XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
	Partial Public Class DomainDetails
	End Class
	
	''' <summary>The result of an operation called asynchronously, as its completion event hands it on.</summary>
	Public Class CompletedEventArgs(Of T)
		Inherits System.ComponentModel.AsyncCompletedEventArgs
		
		''' <summary>
		''' This field holds the operation's out values exactly as they were handed to the
		''' constructor; the array is stored, not copied. Only element 0, the return value, is ever
		''' read, by Result.
		''' </summary>
		Private ReadOnly results() As Object
		
		''' <summary>
		''' The constructor is Friend, so only code in this assembly can create these objects. The
		''' exception, cancelled flag and user state go to the base class, which exposes them as
		''' Error, Cancelled and UserState for handlers to check.
		''' </summary>
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(exception, cancelled, userState)
			Me.results = results
		End Sub
		
		''' <summary>
		''' Result is the only typed access to the value. Each subclass fixes T to its operation's
		''' return type, so a handler reads e.Result without casting it.
		''' </summary>
		Public ReadOnly Property Result() As T
			Get
				' The check runs first, so a failed or cancelled call never hands back a value. It
				' throws a TargetInvocationException wrapping Error when the call failed, or an
				' InvalidOperationException when it was cancelled.
				Me.RaiseExceptionIfNecessary
				' This line is reached only after the check passes. Element 0 is cast to the type
				' the subclass fixed, for example String for HelloWorld or Double for
				' getBalanceSMS.
				Return CType(Me.results(0),T)
			End Get
		End Property
	End Class
	
	''' <summary>
	''' Each operation gets a pair like this: a delegate that handlers of its completion event must
	''' match, and an args class that does nothing but fix T. The pairs differ only in the
	''' operation's name and return type.
	''' </summary>
	Public Delegate Sub HelloWorldCompletedEventHandler(ByVal sender As Object, ByVal e As HelloWorldCompletedEventArgs)
	
	Public Class HelloWorldCompletedEventArgs
		Inherits CompletedEventArgs(Of String)
		''' <summary>
		''' The constructor adds nothing of its own. It forwards all four values to
		''' CompletedEventArgs(Of String), so the error and cancel checks in Result apply unchanged.
		''' </summary>
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	''' <summary>
	''' SendMailwithAttachment completes with a String, read through e.Result once the base class
	''' checks have passed.
	''' </summary>
	Public Delegate Sub SendMailwithAttachmentCompletedEventHandler(ByVal sender As Object, ByVal e As SendMailwithAttachmentCompletedEventArgs)
	
	Public Class SendMailwithAttachmentCompletedEventArgs
		Inherits CompletedEventArgs(Of String)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	''' <summary>
	''' SendMail has its own delegate type, so a handler written for SendMailwithAttachment cannot
	''' be attached to it, even though both return a String.
	''' </summary>
	Public Delegate Sub SendMailCompletedEventHandler(ByVal sender As Object, ByVal e As SendMailCompletedEventArgs)
	
	Public Class SendMailCompletedEventArgs
		Inherits CompletedEventArgs(Of String)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	''' <summary>
	''' GetSrvDate's result comes back as a String, not a Date, so a handler that needs a date must
	''' parse the text itself.
	''' </summary>
	Public Delegate Sub GetSrvDateCompletedEventHandler(ByVal sender As Object, ByVal e As GetSrvDateCompletedEventArgs)
	
	Public Class GetSrvDateCompletedEventArgs
		Inherits CompletedEventArgs(Of String)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	''' <summary>
	''' CheckLicPeriod also answers with a String. As with every operation, reading its Result after
	''' a failed call throws instead of returning text.
	''' </summary>
	Public Delegate Sub CheckLicPeriodCompletedEventHandler(ByVal sender As Object, ByVal e As CheckLicPeriodCompletedEventArgs)
	
	Public Class CheckLicPeriodCompletedEventArgs
		Inherits CompletedEventArgs(Of String)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	''' <summary>
	''' CheckSrv completes with a String, like the operations before it.
	''' </summary>
	Public Delegate Sub CheckSrvCompletedEventHandler(ByVal sender As Object, ByVal e As CheckSrvCompletedEventArgs)
	
	Public Class CheckSrvCompletedEventArgs
		Inherits CompletedEventArgs(Of String)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	''' <summary>
	''' This handler takes the plain AsyncCompletedEventArgs because SendAllMail returns nothing.
	''' There is no Result to read, so a handler can only check Error and Cancelled.
	''' </summary>
	Public Delegate Sub SendAllMailCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
	
	''' <summary>
	''' SendAllMail_WithTable also returns nothing, so it needs no args class of its own.
	''' </summary>
	Public Delegate Sub SendAllMail_WithTableCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
	
	''' <summary>
	''' AddAllMails reports only completion, through the base AsyncCompletedEventArgs.
	''' </summary>
	Public Delegate Sub AddAllMailsCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
	
	Public Delegate Sub getClientCompletedEventHandler(ByVal sender As Object, ByVal e As getClientCompletedEventArgs)
	
	''' <summary>
	''' getClient's result arrives as a String.
	''' </summary>
	Public Class getClientCompletedEventArgs
		Inherits CompletedEventArgs(Of String)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	''' <summary>
	''' InsertbVATFeedBack, and InsertDemoFeedback on the next delegate, return nothing, so a call
	''' has succeeded when Error is Nothing and Cancelled is False.
	''' </summary>
	Public Delegate Sub InsertbVATFeedBackCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
	
	Public Delegate Sub InsertDemoFeedbackCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
	
	Public Delegate Sub getBalanceSMSCompletedEventHandler(ByVal sender As Object, ByVal e As getBalanceSMSCompletedEventArgs)
	
	''' <summary>
	''' T is Double, so the balance arrives as a number. A handler that reads it after a failed call
	''' gets the exception from Result, not a 0.
	''' </summary>
	Public Class getBalanceSMSCompletedEventArgs
		Inherits CompletedEventArgs(Of Double)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub newgetBalanceSMSCompletedEventHandler(ByVal sender As Object, ByVal e As newgetBalanceSMSCompletedEventArgs)
	
	''' <summary>
	''' newgetBalanceSMS shares getBalanceSMS's Double result type but has its own delegate and args
	''' class, so the handlers of the two are not interchangeable.
	''' </summary>
	Public Class newgetBalanceSMSCompletedEventArgs
		Inherits CompletedEventArgs(Of Double)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	''' <summary>
	''' The SMS-sending operations here and below (bulk, without delete, pending) report completion
	''' only. Success is known from Error being Nothing.
	''' </summary>
	Public Delegate Sub SendBulkSMSWithoutDeleteCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
	
	Public Delegate Sub SendBulkSMSWithoutDeletenewCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
	
	Public Delegate Sub ActivateSenderIDCompletedEventHandler(ByVal sender As Object, ByVal e As ActivateSenderIDCompletedEventArgs)
	
	''' <summary>
	''' ActivateSenderID answers with a String.
	''' </summary>
	Public Class ActivateSenderIDCompletedEventArgs
		Inherits CompletedEventArgs(Of String)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	''' <summary>
	''' SendBulkSMS, SendPendingSMSNew and SendPendingSMS, on the next delegates, also return
	''' nothing.
	''' </summary>
	Public Delegate Sub SendBulkSMSCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
	
	Public Delegate Sub SendPendingSMSNewCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
	
	Public Delegate Sub SendPendingSMSCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
	
	Public Delegate Sub GetPendingSMSCompletedEventHandler(ByVal sender As Object, ByVal e As GetPendingSMSCompletedEventArgs)
	
	''' <summary>
	''' GetPendingSMS answers with a Short, whose range ends at 32767.
	''' </summary>
	Public Class GetPendingSMSCompletedEventArgs
		Inherits CompletedEventArgs(Of Short)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub newGetPendingSMSCompletedEventHandler(ByVal sender As Object, ByVal e As newGetPendingSMSCompletedEventArgs)
	
	''' <summary>
	''' newGetPendingSMS uses the same Short result type as GetPendingSMS.
	''' </summary>
	Public Class newGetPendingSMSCompletedEventArgs
		Inherits CompletedEventArgs(Of Short)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub UpdateSMSCreditCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateSMSCreditCompletedEventArgs)
	
	''' <summary>
	''' UpdateSMSCredit answers with a Boolean. Result throws on a failed call, so a False read from
	''' it always came from the service.
	''' </summary>
	Public Class UpdateSMSCreditCompletedEventArgs
		Inherits CompletedEventArgs(Of Boolean)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub getReportDateWiseCompletedEventHandler(ByVal sender As Object, ByVal e As getReportDateWiseCompletedEventArgs)
	
	''' <summary>
	''' The report operations, each with a plain variant and a "1" variant, all return a String. Any
	''' structure in a report is left for the handler to parse.
	''' </summary>
	Public Class getReportDateWiseCompletedEventArgs
		Inherits CompletedEventArgs(Of String)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub getReportDateWise1CompletedEventHandler(ByVal sender As Object, ByVal e As getReportDateWise1CompletedEventArgs)
	
	Public Class getReportDateWise1CompletedEventArgs
		Inherits CompletedEventArgs(Of String)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub getReportMobileNumberwiseCompletedEventHandler(ByVal sender As Object, ByVal e As getReportMobileNumberwiseCompletedEventArgs)
	
	''' <summary>
	''' getReportMobileNumberwise follows the same String pattern as the date-wise reports.
	''' </summary>
	Public Class getReportMobileNumberwiseCompletedEventArgs
		Inherits CompletedEventArgs(Of String)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub getReportMobileNumberwise1CompletedEventHandler(ByVal sender As Object, ByVal e As getReportMobileNumberwise1CompletedEventArgs)
	
	Public Class getReportMobileNumberwise1CompletedEventArgs
		Inherits CompletedEventArgs(Of String)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub getReportTextwiseCompletedEventHandler(ByVal sender As Object, ByVal e As getReportTextwiseCompletedEventArgs)
	
	''' <summary>
	''' getReportTextwise, like the other report operations, returns a String.
	''' </summary>
	Public Class getReportTextwiseCompletedEventArgs
		Inherits CompletedEventArgs(Of String)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub getReportTextwise1CompletedEventHandler(ByVal sender As Object, ByVal e As getReportTextwise1CompletedEventArgs)
	
	Public Class getReportTextwise1CompletedEventArgs
		Inherits CompletedEventArgs(Of String)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub getReportNameWiseCompletedEventHandler(ByVal sender As Object, ByVal e As getReportNameWiseCompletedEventArgs)
	
	''' <summary>
	''' getReportNameWise and its "1" variant close the group of report operations.
	''' </summary>
	Public Class getReportNameWiseCompletedEventArgs
		Inherits CompletedEventArgs(Of String)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub getReportNameWise1CompletedEventHandler(ByVal sender As Object, ByVal e As getReportNameWise1CompletedEventArgs)
	
	Public Class getReportNameWise1CompletedEventArgs
		Inherits CompletedEventArgs(Of String)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub IsValidUserCompletedEventHandler(ByVal sender As Object, ByVal e As IsValidUserCompletedEventArgs)
	
	''' <summary>
	''' IsValidUser, and its DVAT and New variants below, answer with a Double, not a Boolean, so
	''' the handler reads a number, not a yes/no flag.
	''' </summary>
	Public Class IsValidUserCompletedEventArgs
		Inherits CompletedEventArgs(Of Double)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub IsValidUserDVATCompletedEventHandler(ByVal sender As Object, ByVal e As IsValidUserDVATCompletedEventArgs)
	
	Public Class IsValidUserDVATCompletedEventArgs
		Inherits CompletedEventArgs(Of Double)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub NewIsValidUserCompletedEventHandler(ByVal sender As Object, ByVal e As NewIsValidUserCompletedEventArgs)
	
	Public Class NewIsValidUserCompletedEventArgs
		Inherits CompletedEventArgs(Of Double)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub getEventCalanderCompletedEventHandler(ByVal sender As Object, ByVal e As getEventCalanderCompletedEventArgs)
	
	''' <summary>
	''' getEventCalander's result is a DataSet, deserialised whole from the response. Its tables and
	''' columns are whatever the service sends, so a handler must not assume a fixed schema.
	''' </summary>
	Public Class getEventCalanderCompletedEventArgs
		Inherits CompletedEventArgs(Of System.Data.DataSet)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub getEventMasterCompletedEventHandler(ByVal sender As Object, ByVal e As getEventMasterCompletedEventArgs)
	
	''' <summary>
	''' getEventMaster also returns a DataSet, under the same rule.
	''' </summary>
	Public Class getEventMasterCompletedEventArgs
		Inherits CompletedEventArgs(Of System.Data.DataSet)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub ActivateSMSServiceDealerCompletedEventHandler(ByVal sender As Object, ByVal e As ActivateSMSServiceDealerCompletedEventArgs)
	
	''' <summary>
	''' ActivateSMSServiceDealer answers with an Integer.
	''' </summary>
	Public Class ActivateSMSServiceDealerCompletedEventArgs
		Inherits CompletedEventArgs(Of Integer)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub test11CompletedEventHandler(ByVal sender As Object, ByVal e As test11CompletedEventArgs)
	
	''' <summary>
	''' test11 completes with a String.
	''' </summary>
	Public Class test11CompletedEventArgs
		Inherits CompletedEventArgs(Of String)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub setDNDSMSServiceCompletedEventHandler(ByVal sender As Object, ByVal e As setDNDSMSServiceCompletedEventArgs)
	
	''' <summary>
	''' setDNDSMSService, and removeDNDSMSService below, each answer with a Boolean.
	''' </summary>
	Public Class setDNDSMSServiceCompletedEventArgs
		Inherits CompletedEventArgs(Of Boolean)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub removeDNDSMSServiceCompletedEventHandler(ByVal sender As Object, ByVal e As removeDNDSMSServiceCompletedEventArgs)
	
	Public Class removeDNDSMSServiceCompletedEventArgs
		Inherits CompletedEventArgs(Of Boolean)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub getAllDNDActivatedCompanyCompletedEventHandler(ByVal sender As Object, ByVal e As getAllDNDActivatedCompanyCompletedEventArgs)
	
	''' <summary>
	''' getAllDNDActivatedCompany returns a DataSet with whatever tables the service sends.
	''' </summary>
	Public Class getAllDNDActivatedCompanyCompletedEventArgs
		Inherits CompletedEventArgs(Of System.Data.DataSet)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub CheckLastRegistrationCompletedEventHandler(ByVal sender As Object, ByVal e As CheckLastRegistrationCompletedEventArgs)
	
	''' <summary>
	''' CheckLastRegistration, and CheckCDKey below, answer with a Boolean.
	''' </summary>
	Public Class CheckLastRegistrationCompletedEventArgs
		Inherits CompletedEventArgs(Of Boolean)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub CheckCDKeyCompletedEventHandler(ByVal sender As Object, ByVal e As CheckCDKeyCompletedEventArgs)
	
	Public Class CheckCDKeyCompletedEventArgs
		Inherits CompletedEventArgs(Of Boolean)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub testSMSCompletedEventHandler(ByVal sender As Object, ByVal e As testSMSCompletedEventArgs)
	
	''' <summary>
	''' testSMS completes with a String.
	''' </summary>
	Public Class testSMSCompletedEventArgs
		Inherits CompletedEventArgs(Of String)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub getDomainDetailCompletedEventHandler(ByVal sender As Object, ByVal e As getDomainDetailCompletedEventArgs)
	
	''' <summary>
	''' T is the DomainDetails type declared above, so the result arrives as an object of that
	''' class, not as text.
	''' </summary>
	Public Class getDomainDetailCompletedEventArgs
		Inherits CompletedEventArgs(Of DomainDetails)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub getManCompletedEventHandler(ByVal sender As Object, ByVal e As getManCompletedEventArgs)
	
	Public Class getManCompletedEventArgs
		Inherits CompletedEventArgs(Of todo)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub getSMSSenderNameCompletedEventHandler(ByVal sender As Object, ByVal e As getSMSSenderNameCompletedEventArgs)
	
	''' <summary>
	''' getSMSSenderName returns its sender names in a DataSet.
	''' </summary>
	Public Class getSMSSenderNameCompletedEventArgs
		Inherits CompletedEventArgs(Of System.Data.DataSet)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub setSMSSenderNameCompletedEventHandler(ByVal sender As Object, ByVal e As setSMSSenderNameCompletedEventArgs)
	
	''' <summary>
	''' setSMSSenderName, and DeleteSMSSenderName below, answer with a Boolean.
	''' </summary>
	Public Class setSMSSenderNameCompletedEventArgs
		Inherits CompletedEventArgs(Of Boolean)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub DeleteSMSSenderNameCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteSMSSenderNameCompletedEventArgs)
	
	Public Class DeleteSMSSenderNameCompletedEventArgs
		Inherits CompletedEventArgs(Of Boolean)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub getPayrollActivationDateCompletedEventHandler(ByVal sender As Object, ByVal e As getPayrollActivationDateCompletedEventArgs)
	
	''' <summary>
	''' getPayrollActivationDate's result is an Integer, and Result hands it over as the number the
	''' service sent.
	''' </summary>
	Public Class getPayrollActivationDateCompletedEventArgs
		Inherits CompletedEventArgs(Of Integer)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
	
	Public Delegate Sub CalculateTaxCompletedEventHandler(ByVal sender As Object, ByVal e As CalculateTaxCompletedEventArgs)
	
	''' <summary>
	''' CalculateTax answers with a String. It is the last of the pairs, and a new operation takes
	''' the same two declarations.
	''' </summary>
	Public Class CalculateTaxCompletedEventArgs
		Inherits CompletedEventArgs(Of String)
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(results, exception, cancelled, userState)
		End Sub
	End Class
End Namespace
