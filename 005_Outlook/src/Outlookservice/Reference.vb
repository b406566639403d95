Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Outlookservice

    ''' <summary>
    ''' The binding name and namespace must match the service description; every SOAP action below
    ''' uses the same namespace. DesignerCategory("code") makes Visual Studio open the file in the
    ''' code editor instead of a designer surface. DebuggerStepThrough makes the debugger step over
    ''' these members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="OutlookWebServicesSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class OutlookWebServices
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' One cached completion delegate per operation. Each is filled on first use by that
        ''' operation's Async overload; the same pattern follows for every operation below.
        ''' </summary>
        Private ValidateUserToGetACIDOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Each operation needs its own field because each field is bound to a different completion
        ''' method, and so to a different event. This one pairs with
        ''' OnValidateUserToGetACID_2003_64bitOperationCompleted.
        ''' </summary>
        Private ValidateUserToGetACID_2003_64bitOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Stays Nothing until GetUpdateDetailsAsync first runs. The synchronous GetUpdateDetails
        ''' never reads it, so an instance used only synchronously never fills any of these fields.
        ''' </summary>
        Private GetUpdateDetailsOperationCompleted As System.Threading.SendOrPostCallback

        Private SaveMsgDisplayOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' After the first GetFileClaimListAsync call this is set and the AddressOf step is
        ''' skipped. Concurrent calls then share one delegate and are told apart only by their
        ''' userState.
        ''' </summary>
        Private GetFileClaimListOperationCompleted As System.Threading.SendOrPostCallback

        Private UploadAttachmentOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Kept apart from the UploadAttachment field even though both requests carry the same
        ''' sixteen values. The completion bound here belongs to the Integer-returning operation.
        ''' </summary>
        Private UploadAttachmentValdevanOperationCompleted As System.Threading.SendOrPostCallback

        Private Valdevan_InsertUpdateOperationCompleted As System.Threading.SendOrPostCallback

        Private GetReportTypeListOperationCompleted As System.Threading.SendOrPostCallback

        Private DeleteSourceDirectoriesOperationCompleted As System.Threading.SendOrPostCallback

        Private GetFTPConnectionSettingsOperationCompleted As System.Threading.SendOrPostCallback

        Private GetLatestVersionOperationCompleted As System.Threading.SendOrPostCallback

        Private GetDownloadURLOperationCompleted As System.Threading.SendOrPostCallback

        Private GetBundlableAttachmentTypesOperationCompleted As System.Threading.SendOrPostCallback

        Private GetDisAllowAttachmentTypesOperationCompleted As System.Threading.SendOrPostCallback

        Private GetIncludeEmailBodyIDsOperationCompleted As System.Threading.SendOrPostCallback

        Private GetValdevanIDsOperationCompleted As System.Threading.SendOrPostCallback

        Private GetInsuredNameOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' There are nineteen cached callback fields, matched one to one with the nineteen
        ''' Completed events below and with the nineteen operation names passed to Invoke.
        ''' </summary>
        Private GetMatchesForNameOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' True when UseDefaultCredentials is the caller's choice or the start URL was not local.
        ''' False only after the constructor switched default credentials on by itself for a local
        ''' URL. The Url setter reads it to decide whether it may undo that.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        ''' <summary>
        ''' Construction ends in one of two states. A local start has default credentials on and the
        ''' flag false. A non-local start keeps the base default credentials and has the flag true.
        ''' </summary>
        Public Sub New()
            ' The base constructor runs first. The Url assignment that follows goes through the
            ' shadowing setter, but its credential check cannot fire yet because the base URL is
            ' still unset and the local test returns false for it.
            MyBase.New
            ' The endpoint is read from application settings each time an instance is created. A
            ' changed setting takes effect only for new instances.
            Me.Url = My.MySettings.Default.Outlook_Outlookservice_OutlookWebServices
            ' Default Windows credentials are switched on automatically only when the URL from
            ' settings is local. The flag stays false so that a later move to a remote URL can
            ' switch them off again.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment goes through the shadowing UseDefaultCredentials setter, which
                ' also sets the explicit flag to true as a side effect. Example: a settings URL on
                ' localhost at port 8080 reaches this line.
                Me.UseDefaultCredentials = true
                ' This must come after the line above, because it undoes the flag that the setter
                ' just set. With the two lines swapped, the flag would end true and the Url setter
                ' could never switch credentials off.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local start URL the flag is set as if the caller had chosen. The Url
                ' setter will then never change credentials for the life of this instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        ''' <summary>
        ''' Shadows, not Overrides, so the credential check runs only when Url is assigned through a
        ''' reference of this type. An assignment through a SoapHttpClientProtocol reference skips
        ''' it.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' Returns the base value, so a URL assigned through a base-class reference, which
                ' bypasses the setter below, is still what this getter reports.
                Return MyBase.Url
            End Get
            Set
                ' The first test reads the current base URL, before the assignment below replaces
                ' it. Example: the instance starts on localhost port 8080 with the flag false and
                ' the new value names a remote host, so all three tests pass and credentials go
                ' off. Assigning Nothing also passes the third test, because the local check
                ' returns false for Nothing.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes through MyBase, not Me, so the explicit flag stays false. Going
                    ' through the shadowing property would record it as the caller's choice.
                    ' Moving back to a local URL later does not turn default credentials on again;
                    ' only the constructor does that.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The URL is assigned in every case and always after the credential step, so the
                ' condition above always compares the old URL with the new value.
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' Also Shadows, so the explicit flag is recorded only when set through this type. Setting
        ''' it through a base-class reference leaves the flag as it was.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' Reading never touches the explicit flag; only the setter below changes it.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' The base value is written before the flag. The flag becomes true even when the
                ' new value equals the old one, so any assignment through this type freezes
                ' credential handling for the rest of the instance's life.
                MyBase.UseDefaultCredentials = value
                ' Once the caller sets this, whatever the value, later Url changes leave the
                ' credential mode alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        ''' <summary>
        ''' Raised once for each Async call that completes, but only if a handler is attached at
        ''' that moment. The same holds for every Completed event below.
        ''' </summary>
        Public Event ValidateUserToGetACIDCompleted As ValidateUserToGetACIDCompletedEventHandler

        ''' <summary>
        ''' Handlers here see only completions of the _2003_64bit operation. A handler attached to
        ''' ValidateUserToGetACIDCompleted does not receive them, even though the two requests share
        ''' four parameters.
        ''' </summary>
        Public Event ValidateUserToGetACID_2003_64bitCompleted As ValidateUserToGetACID_2003_64bitCompletedEventHandler

        Public Event GetUpdateDetailsCompleted As GetUpdateDetailsCompletedEventHandler

        Public Event SaveMsgDisplayCompleted As SaveMsgDisplayCompletedEventHandler

        Public Event GetFileClaimListCompleted As GetFileClaimListCompletedEventHandler

        Public Event UploadAttachmentCompleted As UploadAttachmentCompletedEventHandler

        Public Event UploadAttachmentValdevanCompleted As UploadAttachmentValdevanCompletedEventHandler

        Public Event Valdevan_InsertUpdateCompleted As Valdevan_InsertUpdateCompletedEventHandler

        Public Event GetReportTypeListCompleted As GetReportTypeListCompletedEventHandler

        Public Event DeleteSourceDirectoriesCompleted As DeleteSourceDirectoriesCompletedEventHandler

        Public Event GetFTPConnectionSettingsCompleted As GetFTPConnectionSettingsCompletedEventHandler

        Public Event GetLatestVersionCompleted As GetLatestVersionCompletedEventHandler

        Public Event GetDownloadURLCompleted As GetDownloadURLCompletedEventHandler

        Public Event GetBundlableAttachmentTypesCompleted As GetBundlableAttachmentTypesCompletedEventHandler

        Public Event GetDisAllowAttachmentTypesCompleted As GetDisAllowAttachmentTypesCompletedEventHandler

        Public Event GetIncludeEmailBodyIDsCompleted As GetIncludeEmailBodyIDsCompletedEventHandler

        Public Event GetValdevanIDsCompleted As GetValdevanIDsCompletedEventHandler

        Public Event GetInsuredNameCompleted As GetInsuredNameCompletedEventHandler

        Public Event GetMatchesForNameCompleted As GetMatchesForNameCompletedEventHandler

        ''' <summary>
        ''' Document/literal wrapped: the request element is named after the method, with one child
        ''' element per parameter, named after that parameter. Renaming a parameter changes the XML
        ''' element name, and the server no longer binds that value. The action URI and namespaces
        ''' must match the service description.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ValidateUserToGetACID", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ValidateUserToGetACID(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal ProductVersion As String) As String
            ' Invoke blocks until the reply arrives. A SOAP fault from the server comes back as a
            ' SoapException, and transport failures as WebException. Element 0 of results is the
            ' return value; none of these operations has out parameters, so no other index is
            ' read.
            Dim results() As Object = Me.Invoke("ValidateUserToGetACID", New Object() {CompanyID, Userlogin, Password, ProductVersion})
            ' When element 0 holds a String it is returned as is. When it is Nothing, CType to
            ' String returns Nothing rather than throwing, so callers should not assume a
            ' non-Nothing result.
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Passes Nothing as userState, so handlers get Nothing in UserState and cannot tell
        ''' concurrent calls of this operation apart.
        ''' </summary>
        Public Overloads Sub ValidateUserToGetACIDAsync(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal ProductVersion As String)
            ' Forwards by position to the five-argument overload, so the delegate caching and
            ' dispatch live in one place. A change to the long overload affects both.
            Me.ValidateUserToGetACIDAsync(CompanyID, Userlogin, Password, ProductVersion, Nothing)
        End Sub

        ''' <summary>
        ''' A second call made with the same non-Nothing userState while the first is still pending
        ''' is rejected by the base class. Pass a fresh object for each concurrent call that must be
        ''' tracked or cancelled.
        ''' </summary>
        Public Overloads Sub ValidateUserToGetACIDAsync(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal ProductVersion As String, ByVal userState As Object)
            ' The callback delegate is created on first use and cached in its field. Later calls
            ' reuse it instead of allocating a new one each time.
            If (Me.ValidateUserToGetACIDOperationCompleted Is Nothing) Then
                ' The test and the assignment are not locked. If two threads start the first call
                ' at once, each may build a delegate, but both point to the same method, so either
                ' result works.
                Me.ValidateUserToGetACIDOperationCompleted = AddressOf Me.OnValidateUserToGetACIDOperationCompleted
            End If
            ' InvokeAsync finds the method named ValidateUserToGetACID on this class and uses its
            ' SOAP attribute and parameter list. This array must therefore hold the same arguments
            ' in the same order and of the same types as the synchronous signature. Renaming or
            ' reordering the synchronous function breaks this call as well. The userState object
            ' is returned in the event args and is the key CancelAsync uses.
            Me.InvokeAsync("ValidateUserToGetACID", New Object() {CompanyID, Userlogin, Password, ProductVersion}, Me.ValidateUserToGetACIDOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' arg is the InvokeCompletedEventArgs the base class hands to the callback given to
        ''' InvokeAsync. The cast fails for anything else.
        ''' </summary>
        Private Sub OnValidateUserToGetACIDOperationCompleted(ByVal arg As Object)
            ' The VB event's hidden backing field, ValidateUserToGetACIDCompletedEvent, is Nothing
            ' when no handler is attached. In that case the args are never built, and the result,
            ' including any Error, is dropped.
            If (Not (Me.ValidateUserToGetACIDCompletedEvent) Is Nothing) Then
                ' If arg is not an InvokeCompletedEventArgs, CType throws InvalidCastException
                ' here. That can only happen when a handler is attached, because the cast comes
                ' after the handler check.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState are passed through unchanged. A handler must
                ' check Error and Cancelled before using the result.
                RaiseEvent ValidateUserToGetACIDCompleted(Me, New ValidateUserToGetACIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The action URI is sent as the SOAPAction header and differs from the plain
        ''' ValidateUserToGetACID one only by its suffix. This keeps the two operations distinct
        ''' despite their shared parameters.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ValidateUserToGetACID_2003_64bit", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ValidateUserToGetACID_2003_64bit(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal ProductVersion As String, ByVal OutlookType As Integer) As String
            ' OutlookType goes fifth, after ProductVersion, as in the signature. The server binds
            ' it by element name, so the name OutlookType must stay as is.
            Dim results() As Object = Me.Invoke("ValidateUserToGetACID_2003_64bit", New Object() {CompanyID, Userlogin, Password, ProductVersion, OutlookType})
            ' Reads the result the same way as ValidateUserToGetACID; the extra OutlookType value
            ' changes only the request.
            Return CType(results(0),String)
        End Function

        Public Overloads Sub ValidateUserToGetACID_2003_64bitAsync(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal ProductVersion As String, ByVal OutlookType As Integer)
            ' Forwarding is positional: swapping two of the String arguments here would still
            ' compile and would send each value under the other's element name.
            Me.ValidateUserToGetACID_2003_64bitAsync(CompanyID, Userlogin, Password, ProductVersion, OutlookType, Nothing)
        End Sub

        ''' <summary>
        ''' userState is appended after the five request values and given to InvokeAsync separately,
        ''' so it is never written into the request.
        ''' </summary>
        Public Overloads Sub ValidateUserToGetACID_2003_64bitAsync(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal ProductVersion As String, ByVal OutlookType As Integer, ByVal userState As Object)
            If (Me.ValidateUserToGetACID_2003_64bitOperationCompleted Is Nothing) Then
                Me.ValidateUserToGetACID_2003_64bitOperationCompleted = AddressOf Me.OnValidateUserToGetACID_2003_64bitOperationCompleted
            End If
            ' OutlookType sits fifth in the array, matching position five of the synchronous
            ' signature that InvokeAsync takes its SOAP mapping from.
            Me.InvokeAsync("ValidateUserToGetACID_2003_64bit", New Object() {CompanyID, Userlogin, Password, ProductVersion, OutlookType}, Me.ValidateUserToGetACID_2003_64bitOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Runs once for each completed InvokeAsync of this operation, whether the call succeeded,
        ''' failed or was cancelled.
        ''' </summary>
        Private Sub OnValidateUserToGetACID_2003_64bitOperationCompleted(ByVal arg As Object)
            If (Not (Me.ValidateUserToGetACID_2003_64bitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The whole Results array is handed on, not element 0. Unlike the synchronous
                ' function, this path performs no cast to String.
                RaiseEvent ValidateUserToGetACID_2003_64bitCompleted(Me, New ValidateUserToGetACID_2003_64bitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' With no parameters, the wrapped request element has no children, so only the method name
        ''' and action URI identify this call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetUpdateDetails", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUpdateDetails() As System.Data.DataTable
            ' New Object(-1) {} is an empty array. The operation takes no parameters, but Invoke
            ' still needs an array, not Nothing.
            Dim results() As Object = Me.Invoke("GetUpdateDetails", New Object(-1) {})
            ' The DataTable is rebuilt from the serialized reply. CType throws
            ' InvalidCastException if element 0 holds some other type, and returns Nothing if
            ' element 0 is Nothing.
            Return CType(results(0),System.Data.DataTable)
        End Function

        ''' <summary>
        ''' With no request values, the only thing passed on is the Nothing userState.
        ''' </summary>
        Public Overloads Sub GetUpdateDetailsAsync()
            Me.GetUpdateDetailsAsync(Nothing)
        End Sub

        ''' <summary>
        ''' userState is the only parameter, so the two overloads differ by arity alone: calling
        ''' with zero arguments means a Nothing state.
        ''' </summary>
        Public Overloads Sub GetUpdateDetailsAsync(ByVal userState As Object)
            If (Me.GetUpdateDetailsOperationCompleted Is Nothing) Then
                Me.GetUpdateDetailsOperationCompleted = AddressOf Me.OnGetUpdateDetailsOperationCompleted
            End If
            ' An empty array, as in the synchronous call, because InvokeAsync matches values
            ' against that method's parameter list, which is empty.
            Me.InvokeAsync("GetUpdateDetails", New Object(-1) {}, Me.GetUpdateDetailsOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' No cast to DataTable happens on this path; the table stays inside the Results array
        ''' given to the args.
        ''' </summary>
        Private Sub OnGetUpdateDetailsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetUpdateDetailsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetUpdateDetailsCompleted(Me, New GetUpdateDetailsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' flagShow is written as an XML boolean element named flagShow. The reply carries no
        ''' value, only success or a fault.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SaveMsgDisplay", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SaveMsgDisplay(ByVal flagShow As Boolean)
            ' The operation returns nothing, so the result of Invoke is ignored. Faults and
            ' transport errors still surface as exceptions.
            Me.Invoke("SaveMsgDisplay", New Object() {flagShow})
        End Sub

        ''' <summary>
        ''' If no SaveMsgDisplayCompleted handler is attached, a failure of a call started through
        ''' this overload is not reported anywhere.
        ''' </summary>
        Public Overloads Sub SaveMsgDisplayAsync(ByVal flagShow As Boolean)
            Me.SaveMsgDisplayAsync(flagShow, Nothing)
        End Sub

        ''' <summary>
        ''' userState still serves for matching and cancellation, even though no result comes back.
        ''' </summary>
        Public Overloads Sub SaveMsgDisplayAsync(ByVal flagShow As Boolean, ByVal userState As Object)
            If (Me.SaveMsgDisplayOperationCompleted Is Nothing) Then
                Me.SaveMsgDisplayOperationCompleted = AddressOf Me.OnSaveMsgDisplayOperationCompleted
            End If
            ' The Boolean is boxed into a one-element array that matches the single parameter of
            ' SaveMsgDisplay.
            Me.InvokeAsync("SaveMsgDisplay", New Object() {flagShow}, Me.SaveMsgDisplayOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' invokeArgs.Results is never read on this path; only the status fields and UserState are
        ''' passed on.
        ''' </summary>
        Private Sub OnSaveMsgDisplayOperationCompleted(ByVal arg As Object)
            If (Not (Me.SaveMsgDisplayCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' With no result to carry, the event uses plain AsyncCompletedEventArgs instead of
                ' a typed args class.
                RaiseEvent SaveMsgDisplayCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Of the eight values, UserID, ACID and RoleID are Integers and FileOrClaim is a Boolean,
        ''' so they go out as XML numbers and a boolean, while FileClaimNumber stays text.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetFileClaimList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFileClaimList(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal UserID As Integer, ByVal ACID As Integer, ByVal RoleID As Integer, ByVal FileOrClaim As Boolean, ByVal FileClaimNumber As String) As System.Data.DataSet
            ' The three adjacent Integers, UserID, ACID and RoleID, have the same type. Reordering
            ' them would compile without error and send each value under the wrong element name.
            Dim results() As Object = Me.Invoke("GetFileClaimList", New Object() {CompanyID, Userlogin, Password, UserID, ACID, RoleID, FileOrClaim, FileClaimNumber})
            ' A DataSet reply may hold several tables. This cast checks only the outer type, not
            ' which tables or columns came back.
            Return CType(results(0),System.Data.DataSet)
        End Function

        Public Overloads Sub GetFileClaimListAsync(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal UserID As Integer, ByVal ACID As Integer, ByVal RoleID As Integer, ByVal FileOrClaim As Boolean, ByVal FileClaimNumber As String)
            Me.GetFileClaimListAsync(CompanyID, Userlogin, Password, UserID, ACID, RoleID, FileOrClaim, FileClaimNumber, Nothing)
        End Sub

        ''' <summary>
        ''' userState goes ninth, after FileClaimNumber, and is kept out of the request array below.
        ''' </summary>
        Public Overloads Sub GetFileClaimListAsync(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal UserID As Integer, ByVal ACID As Integer, ByVal RoleID As Integer, ByVal FileOrClaim As Boolean, ByVal FileClaimNumber As String, ByVal userState As Object)
            If (Me.GetFileClaimListOperationCompleted Is Nothing) Then
                Me.GetFileClaimListOperationCompleted = AddressOf Me.OnGetFileClaimListOperationCompleted
            End If
            Me.InvokeAsync("GetFileClaimList", New Object() {CompanyID, Userlogin, Password, UserID, ACID, RoleID, FileOrClaim, FileClaimNumber}, Me.GetFileClaimListOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' No cast to DataSet happens here, unlike the synchronous GetFileClaimList; the reply
        ''' stays in the Results array handed to the args.
        ''' </summary>
        Private Sub OnGetFileClaimListOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFileClaimListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetFileClaimListCompleted(Me, New GetFileClaimListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sixteen request elements, the most of any operation in this class. Every element name
        ''' comes from the parameter name, including strEmailType.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UploadAttachment", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UploadAttachment(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal InputDirectoryPath As String, ByVal OutputDirectoryPath As String, ByVal UploadOption As String, ByVal ACID As Integer, ByVal FileClaimField As String, ByVal FileClaimValue As String, ByVal EmailSubject As String, ByVal EmailBodyOption As String, ByVal ReportFilename As String, ByVal ReportFileChecked As String, ByVal CheckedAttachments As String, ByVal ReportDate As Date, ByVal strEmailType As String) As Boolean
            ' Sixteen values in signature order. ReportDate is serialized as an XML date-time.
            ' ReportFileChecked and CheckedAttachments are sent as text, not as booleans, so their
            ' format is whatever the caller builds.
            Dim results() As Object = Me.Invoke("UploadAttachment", New Object() {CompanyID, Userlogin, Password, InputDirectoryPath, OutputDirectoryPath, UploadOption, ACID, FileClaimField, FileClaimValue, EmailSubject, EmailBodyOption, ReportFilename, ReportFileChecked, CheckedAttachments, ReportDate, strEmailType})
            ' A Boolean reply. If element 0 were Nothing, VB's CType would give False, which a
            ' caller cannot tell apart from a False sent by the server.
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Forwards all sixteen values by position. Many of them are adjacent Strings, so a swapped
        ''' pair would still compile.
        ''' </summary>
        Public Overloads Sub UploadAttachmentAsync(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal InputDirectoryPath As String, ByVal OutputDirectoryPath As String, ByVal UploadOption As String, ByVal ACID As Integer, ByVal FileClaimField As String, ByVal FileClaimValue As String, ByVal EmailSubject As String, ByVal EmailBodyOption As String, ByVal ReportFilename As String, ByVal ReportFileChecked As String, ByVal CheckedAttachments As String, ByVal ReportDate As Date, ByVal strEmailType As String)
            Me.UploadAttachmentAsync(CompanyID, Userlogin, Password, InputDirectoryPath, OutputDirectoryPath, UploadOption, ACID, FileClaimField, FileClaimValue, EmailSubject, EmailBodyOption, ReportFilename, ReportFileChecked, CheckedAttachments, ReportDate, strEmailType, Nothing)
        End Sub

        ''' <summary>
        ''' The seventeenth parameter, userState, stays outside the request; InvokeAsync receives it
        ''' as its own argument.
        ''' </summary>
        Public Overloads Sub UploadAttachmentAsync(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal InputDirectoryPath As String, ByVal OutputDirectoryPath As String, ByVal UploadOption As String, ByVal ACID As Integer, ByVal FileClaimField As String, ByVal FileClaimValue As String, ByVal EmailSubject As String, ByVal EmailBodyOption As String, ByVal ReportFilename As String, ByVal ReportFileChecked As String, ByVal CheckedAttachments As String, ByVal ReportDate As Date, ByVal strEmailType As String, ByVal userState As Object)
            If (Me.UploadAttachmentOperationCompleted Is Nothing) Then
                Me.UploadAttachmentOperationCompleted = AddressOf Me.OnUploadAttachmentOperationCompleted
            End If
            ' ReportDate is a Date value, boxed into the array like the other values; all sixteen
            ' entries keep the signature order.
            Me.InvokeAsync("UploadAttachment", New Object() {CompanyID, Userlogin, Password, InputDirectoryPath, OutputDirectoryPath, UploadOption, ACID, FileClaimField, FileClaimValue, EmailSubject, EmailBodyOption, ReportFilename, ReportFileChecked, CheckedAttachments, ReportDate, strEmailType}, Me.UploadAttachmentOperationCompleted, userState)
        End Sub

        Private Sub OnUploadAttachmentOperationCompleted(ByVal arg As Object)
            If (Not (Me.UploadAttachmentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UploadAttachmentCompleted(Me, New UploadAttachmentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Has the same parameters as UploadAttachment but its own action URI, so the server treats
        ''' it as a separate operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UploadAttachmentValdevan", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UploadAttachmentValdevan(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal InputDirectoryPath As String, ByVal OutputDirectoryPath As String, ByVal UploadOption As String, ByVal ACID As Integer, ByVal FileClaimField As String, ByVal FileClaimValue As String, ByVal EmailSubject As String, ByVal EmailBodyOption As String, ByVal ReportFilename As String, ByVal ReportFileChecked As String, ByVal CheckedAttachments As String, ByVal ReportDate As Date, ByVal strEmailType As String) As Integer
            ' Same request shape as UploadAttachment, but the reply is read as an Integer rather
            ' than a Boolean.
            Dim results() As Object = Me.Invoke("UploadAttachmentValdevan", New Object() {CompanyID, Userlogin, Password, InputDirectoryPath, OutputDirectoryPath, UploadOption, ACID, FileClaimField, FileClaimValue, EmailSubject, EmailBodyOption, ReportFilename, ReportFileChecked, CheckedAttachments, ReportDate, strEmailType})
            ' If element 0 were Nothing, VB's CType to Integer would give 0, which a caller cannot
            ' tell apart from a 0 returned by the server.
            Return CType(results(0),Integer)
        End Function

        ''' <summary>
        ''' Passes Nothing as userState after the sixteen values, exactly as the UploadAttachment
        ''' short overload does.
        ''' </summary>
        Public Overloads Sub UploadAttachmentValdevanAsync(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal InputDirectoryPath As String, ByVal OutputDirectoryPath As String, ByVal UploadOption As String, ByVal ACID As Integer, ByVal FileClaimField As String, ByVal FileClaimValue As String, ByVal EmailSubject As String, ByVal EmailBodyOption As String, ByVal ReportFilename As String, ByVal ReportFileChecked As String, ByVal CheckedAttachments As String, ByVal ReportDate As Date, ByVal strEmailType As String)
            Me.UploadAttachmentValdevanAsync(CompanyID, Userlogin, Password, InputDirectoryPath, OutputDirectoryPath, UploadOption, ACID, FileClaimField, FileClaimValue, EmailSubject, EmailBodyOption, ReportFilename, ReportFileChecked, CheckedAttachments, ReportDate, strEmailType, Nothing)
        End Sub

        Public Overloads Sub UploadAttachmentValdevanAsync(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal InputDirectoryPath As String, ByVal OutputDirectoryPath As String, ByVal UploadOption As String, ByVal ACID As Integer, ByVal FileClaimField As String, ByVal FileClaimValue As String, ByVal EmailSubject As String, ByVal EmailBodyOption As String, ByVal ReportFilename As String, ByVal ReportFileChecked As String, ByVal CheckedAttachments As String, ByVal ReportDate As Date, ByVal strEmailType As String, ByVal userState As Object)
            If (Me.UploadAttachmentValdevanOperationCompleted Is Nothing) Then
                Me.UploadAttachmentValdevanOperationCompleted = AddressOf Me.OnUploadAttachmentValdevanOperationCompleted
            End If
            ' The array matches UploadAttachment's order exactly. The operation name string must
            ' be this one, so that InvokeAsync finds the Integer-returning signature.
            Me.InvokeAsync("UploadAttachmentValdevan", New Object() {CompanyID, Userlogin, Password, InputDirectoryPath, OutputDirectoryPath, UploadOption, ACID, FileClaimField, FileClaimValue, EmailSubject, EmailBodyOption, ReportFilename, ReportFileChecked, CheckedAttachments, ReportDate, strEmailType}, Me.UploadAttachmentValdevanOperationCompleted, userState)
        End Sub

        Private Sub OnUploadAttachmentValdevanOperationCompleted(ByVal arg As Object)
            If (Not (Me.UploadAttachmentValdevanCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Integer reply travels inside Results; no conversion to Integer is made on
                ' this path.
                RaiseEvent UploadAttachmentValdevanCompleted(Me, New UploadAttachmentValdevanCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Ten values: ACID is fourth and ReportId ninth, both Integers, and the seven Strings
        ''' around them keep their positions.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Valdevan_InsertUpdate", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Valdevan_InsertUpdate(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal ACID As Integer, ByVal FileClaimField As String, ByVal FileClaimValue As String, ByVal ReportTypeID As String, ByVal AdjusterEmailFlag As String, ByVal ReportId As Integer, ByVal IPAddress As String) As Boolean
            ' ReportTypeID and AdjusterEmailFlag are strings, while ACID and ReportId are
            ' integers. Each value must keep its position in this array to line up with the
            ' signature.
            Dim results() As Object = Me.Invoke("Valdevan_InsertUpdate", New Object() {CompanyID, Userlogin, Password, ACID, FileClaimField, FileClaimValue, ReportTypeID, AdjusterEmailFlag, ReportId, IPAddress})
            ' The boolean element of the reply is read back as Boolean, so an InvalidCastException
            ' here means element 0 held something else.
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Forwards the ten values by position and adds Nothing as the eleventh, userState.
        ''' </summary>
        Public Overloads Sub Valdevan_InsertUpdateAsync(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal ACID As Integer, ByVal FileClaimField As String, ByVal FileClaimValue As String, ByVal ReportTypeID As String, ByVal AdjusterEmailFlag As String, ByVal ReportId As Integer, ByVal IPAddress As String)
            Me.Valdevan_InsertUpdateAsync(CompanyID, Userlogin, Password, ACID, FileClaimField, FileClaimValue, ReportTypeID, AdjusterEmailFlag, ReportId, IPAddress, Nothing)
        End Sub

        Public Overloads Sub Valdevan_InsertUpdateAsync(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal ACID As Integer, ByVal FileClaimField As String, ByVal FileClaimValue As String, ByVal ReportTypeID As String, ByVal AdjusterEmailFlag As String, ByVal ReportId As Integer, ByVal IPAddress As String, ByVal userState As Object)
            If (Me.Valdevan_InsertUpdateOperationCompleted Is Nothing) Then
                Me.Valdevan_InsertUpdateOperationCompleted = AddressOf Me.OnValdevan_InsertUpdateOperationCompleted
            End If
            ' IPAddress is the tenth and last value and is sent as given; nothing in this class
            ' checks its format.
            Me.InvokeAsync("Valdevan_InsertUpdate", New Object() {CompanyID, Userlogin, Password, ACID, FileClaimField, FileClaimValue, ReportTypeID, AdjusterEmailFlag, ReportId, IPAddress}, Me.Valdevan_InsertUpdateOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Built the same way as the other completions, so a handler reads the Boolean outcome from
        ''' the args rather than from a return value.
        ''' </summary>
        Private Sub OnValdevan_InsertUpdateOperationCompleted(ByVal arg As Object)
            If (Not (Me.Valdevan_InsertUpdateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent Valdevan_InsertUpdateCompleted(Me, New Valdevan_InsertUpdateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Takes the CompanyID, Userlogin and Password triple shared with most operations here,
        ''' plus an Integer ACID.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetReportTypeList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetReportTypeList(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal ACID As Integer) As System.Data.DataTable
            Dim results() As Object = Me.Invoke("GetReportTypeList", New Object() {CompanyID, Userlogin, Password, ACID})
            ' A single DataTable, not a DataSet. The cast fails if the server sends back a
            ' different container type.
            Return CType(results(0),System.Data.DataTable)
        End Function

        ''' <summary>
        ''' Forwards the four values by position and adds Nothing as userState.
        ''' </summary>
        Public Overloads Sub GetReportTypeListAsync(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal ACID As Integer)
            Me.GetReportTypeListAsync(CompanyID, Userlogin, Password, ACID, Nothing)
        End Sub

        ''' <summary>
        ''' userState is fifth, after ACID, and is kept out of the request array.
        ''' </summary>
        Public Overloads Sub GetReportTypeListAsync(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal ACID As Integer, ByVal userState As Object)
            If (Me.GetReportTypeListOperationCompleted Is Nothing) Then
                Me.GetReportTypeListOperationCompleted = AddressOf Me.OnGetReportTypeListOperationCompleted
            End If
            ' The four values in the array must follow the synchronous GetReportTypeList
            ' signature, because InvokeAsync reads its SOAP mapping from that method.
            Me.InvokeAsync("GetReportTypeList", New Object() {CompanyID, Userlogin, Password, ACID}, Me.GetReportTypeListOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' The DataTable stays inside Results when the args are built; no cast to DataTable happens
        ''' on this path.
        ''' </summary>
        Private Sub OnGetReportTypeListOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetReportTypeListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetReportTypeListCompleted(Me, New GetReportTypeListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The only operation in this class whose request carries a DataSet rather than scalar
        ''' values; the element is named SourceDirectories after the parameter.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DeleteSourceDirectories", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteSourceDirectories(ByVal SourceDirectories As System.Data.DataSet) As Boolean
            ' The whole DataSet, schema included, is serialized into the request body, so the
            ' request grows with the number of rows.
            Dim results() As Object = Me.Invoke("DeleteSourceDirectories", New Object() {SourceDirectories})
            ' The reply is a Boolean. When element 0 is Nothing, CType gives False, so a caller
            ' sees the same value as for a server False.
            Return CType(results(0),Boolean)
        End Function

        Public Overloads Sub DeleteSourceDirectoriesAsync(ByVal SourceDirectories As System.Data.DataSet)
            Me.DeleteSourceDirectoriesAsync(SourceDirectories, Nothing)
        End Sub

        Public Overloads Sub DeleteSourceDirectoriesAsync(ByVal SourceDirectories As System.Data.DataSet, ByVal userState As Object)
            If (Me.DeleteSourceDirectoriesOperationCompleted Is Nothing) Then
                Me.DeleteSourceDirectoriesOperationCompleted = AddressOf Me.OnDeleteSourceDirectoriesOperationCompleted
            End If
            ' A one-element array holding the DataSet, so the serialized size of that DataSet sets
            ' the request size on the async path as well.
            Me.InvokeAsync("DeleteSourceDirectories", New Object() {SourceDirectories}, Me.DeleteSourceDirectoriesOperationCompleted, userState)
        End Sub

        Private Sub OnDeleteSourceDirectoriesOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeleteSourceDirectoriesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Boolean outcome reaches handlers through the args built from Results, not
                ' through a return value.
                RaiseEvent DeleteSourceDirectoriesCompleted(Me, New DeleteSourceDirectoriesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Only two parameters and no CompanyID, so the request contains just the Userlogin and
        ''' Password elements.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetFTPConnectionSettings", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFTPConnectionSettings(ByVal Userlogin As String, ByVal Password As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetFTPConnectionSettings", New Object() {Userlogin, Password})
            ' The DataSet is returned as received; reading its tables is left to the caller.
            Return CType(results(0),System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Forwards the two credentials by position. Both are Strings, so swapping them would
        ''' compile and send each under the other's element name.
        ''' </summary>
        Public Overloads Sub GetFTPConnectionSettingsAsync(ByVal Userlogin As String, ByVal Password As String)
            Me.GetFTPConnectionSettingsAsync(Userlogin, Password, Nothing)
        End Sub

        ''' <summary>
        ''' userState is third, after Password, and never enters the request.
        ''' </summary>
        Public Overloads Sub GetFTPConnectionSettingsAsync(ByVal Userlogin As String, ByVal Password As String, ByVal userState As Object)
            If (Me.GetFTPConnectionSettingsOperationCompleted Is Nothing) Then
                Me.GetFTPConnectionSettingsOperationCompleted = AddressOf Me.OnGetFTPConnectionSettingsOperationCompleted
            End If
            ' A two-element array in signature order, matching the synchronous
            ' GetFTPConnectionSettings.
            Me.InvokeAsync("GetFTPConnectionSettings", New Object() {Userlogin, Password}, Me.GetFTPConnectionSettingsOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Reached once per completed or cancelled call of this operation; with no handler
        ''' attached, the DataSet is discarded.
        ''' </summary>
        Private Sub OnGetFTPConnectionSettingsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFTPConnectionSettingsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetFTPConnectionSettingsCompleted(Me, New GetFTPConnectionSettingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' No parameters and a String reply; the wrapped request element is sent empty.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetLatestVersion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLatestVersion() As String
            Dim results() As Object = Me.Invoke("GetLatestVersion", New Object(-1) {})
            ' The version text is returned exactly as received; any comparison with a local
            ' version happens outside this class.
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState, so two calls in flight from this overload cannot be
        ''' told apart in their events.
        ''' </summary>
        Public Overloads Sub GetLatestVersionAsync()
            Me.GetLatestVersionAsync(Nothing)
        End Sub

        ''' <summary>
        ''' Caches the delegate on the first call only. Later calls reuse it, so every
        ''' GetLatestVersion completion runs the same method.
        ''' </summary>
        Public Overloads Sub GetLatestVersionAsync(ByVal userState As Object)
            If (Me.GetLatestVersionOperationCompleted Is Nothing) Then
                Me.GetLatestVersionOperationCompleted = AddressOf Me.OnGetLatestVersionOperationCompleted
            End If
            ' An empty array, because GetLatestVersion has no parameters.
            Me.InvokeAsync("GetLatestVersion", New Object(-1) {}, Me.GetLatestVersionOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' The String reply stays inside Results; this path does not cast it.
        ''' </summary>
        Private Sub OnGetLatestVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetLatestVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetLatestVersionCompleted(Me, New GetLatestVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The parameter name OutlookType matches the one used by ValidateUserToGetACID_2003_64bit,
        ''' so both requests carry an element of that name holding an integer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetDownloadURL", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDownloadURL(ByVal OutlookType As Integer) As String
            Dim results() As Object = Me.Invoke("GetDownloadURL", New Object() {OutlookType})
            ' The reply is cast to String. A Nothing element gives Nothing here, not an empty
            ' string.
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Forwards the single Integer and adds Nothing as userState.
        ''' </summary>
        Public Overloads Sub GetDownloadURLAsync(ByVal OutlookType As Integer)
            Me.GetDownloadURLAsync(OutlookType, Nothing)
        End Sub

        ''' <summary>
        ''' userState is second, after OutlookType, and stays out of the request.
        ''' </summary>
        Public Overloads Sub GetDownloadURLAsync(ByVal OutlookType As Integer, ByVal userState As Object)
            If (Me.GetDownloadURLOperationCompleted Is Nothing) Then
                Me.GetDownloadURLOperationCompleted = AddressOf Me.OnGetDownloadURLOperationCompleted
            End If
            ' The one-element array holds the boxed Integer, matching the single parameter of the
            ' synchronous GetDownloadURL.
            Me.InvokeAsync("GetDownloadURL", New Object() {OutlookType}, Me.GetDownloadURLOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' As with the other operations, errors reach only handlers attached at completion time.
        ''' </summary>
        Private Sub OnGetDownloadURLOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetDownloadURLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetDownloadURLCompleted(Me, New GetDownloadURLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Four operations in a row take no parameters and return a String; only the method name
        ''' and the action URI tell them apart. An edit to one of them must change both strings
        ''' together.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetBundlableAttachmentTypes", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBundlableAttachmentTypes() As String
            Dim results() As Object = Me.Invoke("GetBundlableAttachmentTypes", New Object(-1) {})
            ' The String comes back as received; splitting it into separate types is left to the
            ' caller.
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub GetBundlableAttachmentTypesAsync()
            Me.GetBundlableAttachmentTypesAsync(Nothing)
        End Sub

        ''' <summary>
        ''' The field tested here is the GetBundlableAttachmentTypes one. A copy of this block for
        ''' another operation must switch the field, the method name and the callback together.
        ''' </summary>
        Public Overloads Sub GetBundlableAttachmentTypesAsync(ByVal userState As Object)
            If (Me.GetBundlableAttachmentTypesOperationCompleted Is Nothing) Then
                Me.GetBundlableAttachmentTypesOperationCompleted = AddressOf Me.OnGetBundlableAttachmentTypesOperationCompleted
            End If
            ' An empty array, because the synchronous method has no parameters.
            Me.InvokeAsync("GetBundlableAttachmentTypes", New Object(-1) {}, Me.GetBundlableAttachmentTypesOperationCompleted, userState)
        End Sub

        Private Sub OnGetBundlableAttachmentTypesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetBundlableAttachmentTypesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetBundlableAttachmentTypesCompleted(Me, New GetBundlableAttachmentTypesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Parameterless String operation; its action URI is the only part of the request that
        ''' differs from its neighbours.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetDisAllowAttachmentTypes", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDisAllowAttachmentTypes() As String
            Dim results() As Object = Me.Invoke("GetDisAllowAttachmentTypes", New Object(-1) {})
            ' A Nothing element yields Nothing, so callers should check the result before
            ' splitting or searching it.
            Return CType(results(0),String)
        End Function

        Public Overloads Sub GetDisAllowAttachmentTypesAsync()
            Me.GetDisAllowAttachmentTypesAsync(Nothing)
        End Sub

        ''' <summary>
        ''' Binds the delegate to OnGetDisAllowAttachmentTypesOperationCompleted. Binding it to a
        ''' neighbouring method would raise the wrong event.
        ''' </summary>
        Public Overloads Sub GetDisAllowAttachmentTypesAsync(ByVal userState As Object)
            If (Me.GetDisAllowAttachmentTypesOperationCompleted Is Nothing) Then
                Me.GetDisAllowAttachmentTypesOperationCompleted = AddressOf Me.OnGetDisAllowAttachmentTypesOperationCompleted
            End If
            ' An empty array, matching the parameterless synchronous method.
            Me.InvokeAsync("GetDisAllowAttachmentTypes", New Object(-1) {}, Me.GetDisAllowAttachmentTypesOperationCompleted, userState)
        End Sub

        Private Sub OnGetDisAllowAttachmentTypesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetDisAllowAttachmentTypesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetDisAllowAttachmentTypesCompleted(Me, New GetDisAllowAttachmentTypesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Parameterless String operation; it is distinguished from the others only by its name and
        ''' action URI.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetIncludeEmailBodyIDs", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetIncludeEmailBodyIDs() As String
            Dim results() As Object = Me.Invoke("GetIncludeEmailBodyIDs", New Object(-1) {})
            ' The reply is returned without parsing; any list format inside the string is the
            ' caller's concern.
            Return CType(results(0),String)
        End Function

        Public Overloads Sub GetIncludeEmailBodyIDsAsync()
            Me.GetIncludeEmailBodyIDsAsync(Nothing)
        End Sub

        Public Overloads Sub GetIncludeEmailBodyIDsAsync(ByVal userState As Object)
            If (Me.GetIncludeEmailBodyIDsOperationCompleted Is Nothing) Then
                Me.GetIncludeEmailBodyIDsOperationCompleted = AddressOf Me.OnGetIncludeEmailBodyIDsOperationCompleted
            End If
            ' An empty array again; InvokeAsync resolves the SOAP mapping through the name
            ' GetIncludeEmailBodyIDs.
            Me.InvokeAsync("GetIncludeEmailBodyIDs", New Object(-1) {}, Me.GetIncludeEmailBodyIDsOperationCompleted, userState)
        End Sub

        Private Sub OnGetIncludeEmailBodyIDsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetIncludeEmailBodyIDsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetIncludeEmailBodyIDsCompleted(Me, New GetIncludeEmailBodyIDsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The last of the four parameterless String operations.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetValdevanIDs", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetValdevanIDs() As String
            Dim results() As Object = Me.Invoke("GetValdevanIDs", New Object(-1) {})
            ' The result is returned as received; a Nothing element gives Nothing.
            Return CType(results(0),String)
        End Function

        Public Overloads Sub GetValdevanIDsAsync()
            Me.GetValdevanIDsAsync(Nothing)
        End Sub

        Public Overloads Sub GetValdevanIDsAsync(ByVal userState As Object)
            If (Me.GetValdevanIDsOperationCompleted Is Nothing) Then
                Me.GetValdevanIDsOperationCompleted = AddressOf Me.OnGetValdevanIDsOperationCompleted
            End If
            ' The operation name string must match the synchronous method name exactly, or
            ' InvokeAsync cannot find its SOAP mapping.
            Me.InvokeAsync("GetValdevanIDs", New Object(-1) {}, Me.GetValdevanIDsOperationCompleted, userState)
        End Sub

        Private Sub OnGetValdevanIDsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetValdevanIDsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetValdevanIDsCompleted(Me, New GetValdevanIDsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Has exactly the same eight parameters, in the same order, as GetFileClaimList; only the
        ''' method name and action URI differ.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetInsuredName", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetInsuredName(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal UserID As Integer, ByVal ACID As Integer, ByVal RoleID As Integer, ByVal FileOrClaim As Boolean, ByVal FileClaimNumber As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetInsuredName", New Object() {CompanyID, Userlogin, Password, UserID, ACID, RoleID, FileOrClaim, FileClaimNumber})
            ' A DataSet reply, cast without any check of its tables.
            Return CType(results(0),System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Forwards the eight values by position. The three adjacent Integers make a silent swap
        ''' possible here, as in GetFileClaimList.
        ''' </summary>
        Public Overloads Sub GetInsuredNameAsync(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal UserID As Integer, ByVal ACID As Integer, ByVal RoleID As Integer, ByVal FileOrClaim As Boolean, ByVal FileClaimNumber As String)
            Me.GetInsuredNameAsync(CompanyID, Userlogin, Password, UserID, ACID, RoleID, FileOrClaim, FileClaimNumber, Nothing)
        End Sub

        ''' <summary>
        ''' userState is ninth and is kept out of the request.
        ''' </summary>
        Public Overloads Sub GetInsuredNameAsync(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal UserID As Integer, ByVal ACID As Integer, ByVal RoleID As Integer, ByVal FileOrClaim As Boolean, ByVal FileClaimNumber As String, ByVal userState As Object)
            If (Me.GetInsuredNameOperationCompleted Is Nothing) Then
                Me.GetInsuredNameOperationCompleted = AddressOf Me.OnGetInsuredNameOperationCompleted
            End If
            ' Same array shape as GetFileClaimList. Copying it is fine, but the name string must
            ' stay GetInsuredName.
            Me.InvokeAsync("GetInsuredName", New Object() {CompanyID, Userlogin, Password, UserID, ACID, RoleID, FileOrClaim, FileClaimNumber}, Me.GetInsuredNameOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' The DataSet stays inside Results; no cast happens on this path.
        ''' </summary>
        Private Sub OnGetInsuredNameOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetInsuredNameCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetInsuredNameCompleted(Me, New GetInsuredNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The parameters named Name and Type become elements named Name and Type. Renaming them,
        ''' for example to avoid keyword-like names, would change the XML the server binds.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMatchesForName", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMatchesForName(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal ACID As Integer, ByVal Name As String, ByVal Type As String) As System.Data.DataSet
            ' Six values: ACID is the only Integer, fourth; Name and Type are the last two
            ' Strings.
            Dim results() As Object = Me.Invoke("GetMatchesForName", New Object() {CompanyID, Userlogin, Password, ACID, Name, Type})
            ' The DataSet is returned as received; the caller reads the matches from its tables.
            Return CType(results(0),System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Forwards the six values by position and adds Nothing as userState.
        ''' </summary>
        Public Overloads Sub GetMatchesForNameAsync(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal ACID As Integer, ByVal Name As String, ByVal Type As String)
            Me.GetMatchesForNameAsync(CompanyID, Userlogin, Password, ACID, Name, Type, Nothing)
        End Sub

        ''' <summary>
        ''' userState is seventh, after Type, and is kept out of the request.
        ''' </summary>
        Public Overloads Sub GetMatchesForNameAsync(ByVal CompanyID As String, ByVal Userlogin As String, ByVal Password As String, ByVal ACID As Integer, ByVal Name As String, ByVal Type As String, ByVal userState As Object)
            If (Me.GetMatchesForNameOperationCompleted Is Nothing) Then
                Me.GetMatchesForNameOperationCompleted = AddressOf Me.OnGetMatchesForNameOperationCompleted
            End If
            ' The order matches the synchronous GetMatchesForName: CompanyID, Userlogin, Password,
            ' ACID, Name, Type.
            Me.InvokeAsync("GetMatchesForName", New Object() {CompanyID, Userlogin, Password, ACID, Name, Type}, Me.GetMatchesForNameOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' The last completion method in the class; like the others, it builds args only when a
        ''' handler is attached.
        ''' </summary>
        Private Sub OnGetMatchesForNameOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMatchesForNameCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetMatchesForNameCompleted(Me, New GetMatchesForNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Shadows only to expose the base method here. Cancellation looks up the operation by the
        ''' userState object passed to its Async overload, so calls started with Nothing cannot be
        ''' singled out by a unique state.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the base class unchanged. A cancelled call still completes through its
            ' OperationCompleted method, with Cancelled set in the args.
            MyBase.CancelAsync(userState)
        End Sub

        ''' <summary>
        ''' Worked examples: a localhost URL on port 8080 gives true, localhost on the default HTTP
        ''' port 80 gives false, and a remote host on any port gives false.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and the empty string return false before parsing, so an unset URL never
            ' throws here.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' System.Uri throws UriFormatException for a relative or malformed string. A bad URL
            ' in settings therefore fails in the constructor. Because of AndAlso in the Url
            ' setter, a new value is parsed here only when the current URL is local and
            ' credentials were not set explicitly. Otherwise it reaches the base property without
            ' being parsed.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Port is the explicit port, or the scheme default when none is given, so an HTTP URL
            ' without a port reads as 80 and fails. The host comparison ignores case, so LOCALHOST
            ' matches, but a numeric loopback address does not, since Host returns it as written.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                ' Both tests passed: an unprivileged port on the host name localhost.
                Return true
            End If
            ' Every other absolute URI ends here, including a file URI, whose Port is -1.
            Return false
        End Function
    End Class

End Namespace
