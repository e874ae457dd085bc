' Client proxy for a remote SOAP web service. It sends query text, view names with where
' conditions, and file or folder paths, each together with a password string, and returns the
' service's replies as strings, a DataSet, a number, a Boolean or an untyped object. Each remote
' operation comes in three parts: a blocking function that calls Invoke and unpacks the returned
' object array; a pair of Async overloads that start InvokeAsync with a lazily cached completion
' delegate; and a private completion method that turns the base class result into a typed event.
' The constructor reads the endpoint from application settings. The shadowed Url and
' UseDefaultCredentials properties share one flag that decides whether default credentials are
' dropped when the address moves off a local high port. An async call whose event has no handler
' finishes without any notice, errors included.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace it.galmetor.www
    
    ''' <summary>
    ''' The attributes bind the class to a named SOAP binding and namespace, keep the designer from
    ''' opening it as a visual component, and make the debugger step over its members. The inherited
    ''' protocol class supplies Invoke, InvokeAsync, CancelAsync, the HTTP transport and XML
    ''' serialization that every method below relies on.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="wsAccessoDatiF4Soap", [Namespace]:="http://tempuri.org/")>  _
    Public Class wsAccessoDatiF4
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Cached completion delegate for Test_PWDAsync. It stays Nothing until the first async
        ''' call creates it, and that one instance is then reused for every later call on this
        ''' proxy. Each OperationCompleted field below follows the same pattern for its own
        ''' operation and is touched only by that operation's Async overload.
        ''' </summary>
        Private Test_PWDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private Test1_PWDOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Shared by all GB_Execute_QueryAsync calls on this instance, including several in flight
        ''' at once; the delegate carries no per-call data, since the base class hands each call's
        ''' results and user state to it separately.
        ''' </summary>
        Private GB_Execute_QueryOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The only cached delegate whose operation also returns a ByRef value; that value reaches
        ''' the handler only through the Results array, never through the caller's variable.
        ''' </summary>
        Private GB_Execute_Query_DSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GB_Execute_ViewOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GB_Execute_ScalarOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GB_Execute_NoQueryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GB_Get_FileInfo_InfoGeneraliPercorsoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GB_Get_FileInfo_LastWriteTimeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GB_Get_FileInfo_LastAccessTimeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GB_Get_FileInfo_FileSizeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GB_Get_FileInfo_DataUltimaModificaPercorsoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GB_Get_FileInfo_ElencoFilePercorsoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GB_Get_FileInfo_ElencoCartellePercorsoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GB_Get_FileInfo_ElencoSottoCartellePercorsoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GB_Get_FileInfo_IsReadOnlyOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once a caller has written UseDefaultCredentials through this class, or once the
        ''' constructor found a non-local endpoint. While it is False, the Url setter may switch
        ''' default credentials off. Like every Boolean field, it starts as False before the
        ''' constructor runs.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Assigns the endpoint through the shadowed Url property rather than MyBase.Url, so the
        ''' credential check in that setter already runs on this first assignment.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.GalmeTor_TorreZa_it_galmetor_www_wsAccessoDatiF4
            ' For a localhost address on port 1024 or above, the default credentials of the
            ' running process are switched on, but this is not recorded as a caller's choice.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This line must follow the previous one. The shadowed UseDefaultCredentials
                ' setter has just set the flag to True, and resetting it here lets a later move of
                ' Url to a non-local address clear those credentials again. With the two lines
                ' swapped, the flag would stay True for good.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other address the flag is pinned to True. Later Url changes then never
                ' touch UseDefaultCredentials, which keeps whatever value the base class or a
                ' caller gives it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Declared Shadows, not Overrides: the extra logic runs only when the proxy is reached
        ''' through a variable of this class type. Code that holds it as the base protocol type
        ''' writes the base Url directly and skips the credential check.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are cleared only when all three hold: the current address is
                ' local, the flag shows they were not set by a caller, and the new address is not
                ' local. Example: moving from localhost on port 8080 to another host drops them;
                ' moving from localhost 8080 to localhost 9000 keeps them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new address is stored only after the check above, because that check has to
                ' read the old value still held in MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any write through this property, even of the value it already holds, marks the choice as
        ''' explicit. From then on the Url setter never clears default credentials on its own.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised when a Test_PWDAsync call finishes, whether it succeeded, failed or was
        ''' cancelled. Each event below pairs the same way with the Async method of the same name
        ''' and is raised only from that method's completion routine.
        ''' </summary>
        Public Event Test_PWDCompleted As Test_PWDCompletedEventHandler
        
        Public Event Test1_PWDCompleted As Test1_PWDCompletedEventHandler
        
        Public Event GB_Execute_QueryCompleted As GB_Execute_QueryCompletedEventHandler
        
        Public Event GB_Execute_Query_DSCompleted As GB_Execute_Query_DSCompletedEventHandler
        
        Public Event GB_Execute_ViewCompleted As GB_Execute_ViewCompletedEventHandler
        
        Public Event GB_Execute_ScalarCompleted As GB_Execute_ScalarCompletedEventHandler
        
        ''' <summary>
        ''' Raised after GB_Execute_NoQueryAsync; the integer reply sits in the first slot of the
        ''' Results array wrapped by the event args.
        ''' </summary>
        Public Event GB_Execute_NoQueryCompleted As GB_Execute_NoQueryCompletedEventHandler
        
        Public Event GB_Get_FileInfo_InfoGeneraliPercorsoCompleted As GB_Get_FileInfo_InfoGeneraliPercorsoCompletedEventHandler
        
        Public Event GB_Get_FileInfo_LastWriteTimeCompleted As GB_Get_FileInfo_LastWriteTimeCompletedEventHandler
        
        Public Event GB_Get_FileInfo_LastAccessTimeCompleted As GB_Get_FileInfo_LastAccessTimeCompletedEventHandler
        
        Public Event GB_Get_FileInfo_FileSizeCompleted As GB_Get_FileInfo_FileSizeCompletedEventHandler
        
        Public Event GB_Get_FileInfo_DataUltimaModificaPercorsoCompleted As GB_Get_FileInfo_DataUltimaModificaPercorsoCompletedEventHandler
        
        Public Event GB_Get_FileInfo_ElencoFilePercorsoCompleted As GB_Get_FileInfo_ElencoFilePercorsoCompletedEventHandler
        
        Public Event GB_Get_FileInfo_ElencoCartellePercorsoCompleted As GB_Get_FileInfo_ElencoCartellePercorsoCompletedEventHandler
        
        Public Event GB_Get_FileInfo_ElencoSottoCartellePercorsoCompleted As GB_Get_FileInfo_ElencoSottoCartellePercorsoCompletedEventHandler
        
        ''' <summary>
        ''' Last of the completion events; like the others, it has no subscribers by default, so
        ''' async results are discarded until a handler is attached.
        ''' </summary>
        Public Event GB_Get_FileInfo_IsReadOnlyCompleted As GB_Get_FileInfo_IsReadOnlyCompletedEventHandler
        
        ''' <summary>
        ''' Document/literal wrapped call: the arguments are serialized as child elements inside one
        ''' element named after the operation, and the action string must match the one the server
        ''' exposes, or the request is rejected.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Test_PWD", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Test_PWD(ByVal inputData As String, ByVal pwd As String) As String
            ' Invoke blocks until the response arrives and throws on a SOAP fault or transport
            ' error. The returned array holds the return value at index 0, followed by any ByRef
            ' values in declaration order.
            Dim results() As Object = Me.Invoke("Test_PWD", New Object() {inputData, pwd})
            ' A String target keeps a missing reply as Nothing instead of failing, so callers must
            ' allow for Nothing as well as text.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as the user state, so calls started through this overload cannot be told
        ''' apart from one another in the completion event or singled out by CancelAsync.
        ''' </summary>
        Public Overloads Sub Test_PWDAsync(ByVal inputData As String, ByVal pwd As String)
            Me.Test_PWDAsync(inputData, pwd, Nothing)
        End Sub
        
        Public Overloads Sub Test_PWDAsync(ByVal inputData As String, ByVal pwd As String, ByVal userState As Object)
            ' The delegate is built once per proxy and kept in the field, so repeated async calls
            ' reuse it instead of creating a new one each time.
            If (Me.Test_PWDOperationCompleted Is Nothing) Then
                Me.Test_PWDOperationCompleted = AddressOf Me.OnTest_PWDOperationCompleted
            End If
            ' Returns at once. The base class later calls the cached delegate with an
            ' InvokeCompletedEventArgs holding the result array, any error, the cancel flag and
            ' the userState given here.
            Me.InvokeAsync("Test_PWD", New Object() {inputData, pwd}, Me.Test_PWDOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The parameter is typed Object to fit SendOrPostCallback; the cast below relies on the
        ''' base class passing an InvokeCompletedEventArgs.
        ''' </summary>
        Private Sub OnTest_PWDOperationCompleted(ByVal arg As Object)
            ' Test_PWDCompletedEvent is the hidden backing field Visual Basic declares for the
            ' event. It is Nothing while nobody handles the event, and then the result is dropped,
            ' including any error it carries.
            If (Not (Me.Test_PWDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Errors are not thrown here. They travel in the Error property of the typed args,
                ' and the handler must check it, and Cancelled, before reading the result.
                RaiseEvent Test_PWDCompleted(Me, New Test_PWDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as Test_PWD, with only the operation name and action differing; the two
        ''' operations share no fields, delegates or events.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Test1_PWD", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Test1_PWD(ByVal inputData As String, ByVal pwd As String) As String
            Dim results() As Object = Me.Invoke("Test1_PWD", New Object() {inputData, pwd})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub Test1_PWDAsync(ByVal inputData As String, ByVal pwd As String)
            Me.Test1_PWDAsync(inputData, pwd, Nothing)
        End Sub
        
        Public Overloads Sub Test1_PWDAsync(ByVal inputData As String, ByVal pwd As String, ByVal userState As Object)
            If (Me.Test1_PWDOperationCompleted Is Nothing) Then
                Me.Test1_PWDOperationCompleted = AddressOf Me.OnTest1_PWDOperationCompleted
            End If
            Me.InvokeAsync("Test1_PWD", New Object() {inputData, pwd}, Me.Test1_PWDOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Mirrors OnTest_PWDOperationCompleted: no handler means the result and any error are
        ''' discarded.
        ''' </summary>
        Private Sub OnTest1_PWDOperationCompleted(ByVal arg As Object)
            If (Not (Me.Test1_PWDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent Test1_PWDCompleted(Me, New Test1_PWDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends the query text and the password and returns the service's reply as one string;
        ''' this proxy does not parse or check it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GB_Execute_Query", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GB_Execute_Query(ByVal query As String, ByVal pwd As String) As String
            Dim results() As Object = Me.Invoke("GB_Execute_Query", New Object() {query, pwd})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GB_Execute_QueryAsync(ByVal query As String, ByVal pwd As String)
            Me.GB_Execute_QueryAsync(query, pwd, Nothing)
        End Sub
        
        Public Overloads Sub GB_Execute_QueryAsync(ByVal query As String, ByVal pwd As String, ByVal userState As Object)
            ' Lazy creation as in the other Async methods; the check is not locked, so two threads
            ' starting their first call together could each create a delegate, and both would
            ' work.
            If (Me.GB_Execute_QueryOperationCompleted Is Nothing) Then
                Me.GB_Execute_QueryOperationCompleted = AddressOf Me.OnGB_Execute_QueryOperationCompleted
            End If
            Me.InvokeAsync("GB_Execute_Query", New Object() {query, pwd}, Me.GB_Execute_QueryOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the raw results into GB_Execute_QueryCompletedEventArgs for handlers of
        ''' GB_Execute_QueryCompleted.
        ''' </summary>
        Private Sub OnGB_Execute_QueryOperationCompleted(ByVal arg As Object)
            If (Not (Me.GB_Execute_QueryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GB_Execute_QueryCompleted(Me, New GB_Execute_QueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This is the only operation with a ByRef parameter. The incoming retError is sent in the
        ''' request, and the server's value comes back in results(1), after the DataSet at
        ''' results(0).
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GB_Execute_Query_DS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GB_Execute_Query_DS(ByVal query As String, ByVal pwd As String, ByRef retError As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GB_Execute_Query_DS", New Object() {query, pwd, retError})
            ' Written back before the return, so the caller's variable holds the server's value
            ' whether or not the DataSet is Nothing.
            retError = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' The async form takes retError ByVal. It still goes into the request, but the caller's
        ''' variable is never updated; the server's value is only in the completion's Results array
        ''' at index 1.
        ''' </summary>
        Public Overloads Sub GB_Execute_Query_DSAsync(ByVal query As String, ByVal pwd As String, ByVal retError As String)
            Me.GB_Execute_Query_DSAsync(query, pwd, retError, Nothing)
        End Sub
        
        Public Overloads Sub GB_Execute_Query_DSAsync(ByVal query As String, ByVal pwd As String, ByVal retError As String, ByVal userState As Object)
            If (Me.GB_Execute_Query_DSOperationCompleted Is Nothing) Then
                Me.GB_Execute_Query_DSOperationCompleted = AddressOf Me.OnGB_Execute_Query_DSOperationCompleted
            End If
            ' The array order must match the declared parameter order of GB_Execute_Query_DS,
            ' because the base class pairs values with that method's parameters by position when
            ' serializing.
            Me.InvokeAsync("GB_Execute_Query_DS", New Object() {query, pwd, retError}, Me.GB_Execute_Query_DSOperationCompleted, userState)
        End Sub
        
        Private Sub OnGB_Execute_Query_DSOperationCompleted(ByVal arg As Object)
            If (Not (Me.GB_Execute_Query_DSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GB_Execute_Query_DSCompleted(Me, New GB_Execute_Query_DSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Three inputs, sent in the order viewName, whereCondition, pwd; the whole reply comes
        ''' back as a single string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GB_Execute_View", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GB_Execute_View(ByVal viewName As String, ByVal whereCondition As String, ByVal pwd As String) As String
            Dim results() As Object = Me.Invoke("GB_Execute_View", New Object() {viewName, whereCondition, pwd})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GB_Execute_ViewAsync(ByVal viewName As String, ByVal whereCondition As String, ByVal pwd As String)
            Me.GB_Execute_ViewAsync(viewName, whereCondition, pwd, Nothing)
        End Sub
        
        Public Overloads Sub GB_Execute_ViewAsync(ByVal viewName As String, ByVal whereCondition As String, ByVal pwd As String, ByVal userState As Object)
            If (Me.GB_Execute_ViewOperationCompleted Is Nothing) Then
                Me.GB_Execute_ViewOperationCompleted = AddressOf Me.OnGB_Execute_ViewOperationCompleted
            End If
            ' Same positional rule as the other calls: reordering this array without changing the
            ' function signature would send values under the wrong element names.
            Me.InvokeAsync("GB_Execute_View", New Object() {viewName, whereCondition, pwd}, Me.GB_Execute_ViewOperationCompleted, userState)
        End Sub
        
        Private Sub OnGB_Execute_ViewOperationCompleted(ByVal arg As Object)
            If (Not (Me.GB_Execute_ViewCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GB_Execute_ViewCompleted(Me, New GB_Execute_ViewCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Declared As Object, so the reply is returned without conversion.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GB_Execute_Scalar", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GB_Execute_Scalar(ByVal query As String, ByVal pwd As String) As Object
            Dim results() As Object = Me.Invoke("GB_Execute_Scalar", New Object() {query, pwd})
            ' No cast is applied; the caller gets whatever runtime type the serializer produced
            ' for the reply element and must check it before converting.
            Return results(0)
        End Function
        
        Public Overloads Sub GB_Execute_ScalarAsync(ByVal query As String, ByVal pwd As String)
            Me.GB_Execute_ScalarAsync(query, pwd, Nothing)
        End Sub
        
        Public Overloads Sub GB_Execute_ScalarAsync(ByVal query As String, ByVal pwd As String, ByVal userState As Object)
            If (Me.GB_Execute_ScalarOperationCompleted Is Nothing) Then
                Me.GB_Execute_ScalarOperationCompleted = AddressOf Me.OnGB_Execute_ScalarOperationCompleted
            End If
            Me.InvokeAsync("GB_Execute_Scalar", New Object() {query, pwd}, Me.GB_Execute_ScalarOperationCompleted, userState)
        End Sub
        
        Private Sub OnGB_Execute_ScalarOperationCompleted(ByVal arg As Object)
            If (Not (Me.GB_Execute_ScalarCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GB_Execute_ScalarCompleted(Me, New GB_Execute_ScalarCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns the service's integer reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GB_Execute_NoQuery", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GB_Execute_NoQuery(ByVal query As String, ByVal pwd As String) As Integer
            Dim results() As Object = Me.Invoke("GB_Execute_NoQuery", New Object() {query, pwd})
            ' CType of Nothing to Integer yields 0 in Visual Basic, so a missing value reads as
            ' zero rather than raising an error.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub GB_Execute_NoQueryAsync(ByVal query As String, ByVal pwd As String)
            Me.GB_Execute_NoQueryAsync(query, pwd, Nothing)
        End Sub
        
        Public Overloads Sub GB_Execute_NoQueryAsync(ByVal query As String, ByVal pwd As String, ByVal userState As Object)
            If (Me.GB_Execute_NoQueryOperationCompleted Is Nothing) Then
                Me.GB_Execute_NoQueryOperationCompleted = AddressOf Me.OnGB_Execute_NoQueryOperationCompleted
            End If
            Me.InvokeAsync("GB_Execute_NoQuery", New Object() {query, pwd}, Me.GB_Execute_NoQueryOperationCompleted, userState)
        End Sub
        
        Private Sub OnGB_Execute_NoQueryOperationCompleted(ByVal arg As Object)
            If (Not (Me.GB_Execute_NoQueryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GB_Execute_NoQueryCompleted(Me, New GB_Execute_NoQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' First of the file information calls. The ones taking percorso work on a folder path, and
        ''' the ones taking nomeFile work on a file name. Every one returns a string except
        ''' GB_Get_FileInfo_IsReadOnly.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GB_Get_FileInfo_InfoGeneraliPercorso", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GB_Get_FileInfo_InfoGeneraliPercorso(ByVal percorso As String, ByVal pwd As String) As String
            Dim results() As Object = Me.Invoke("GB_Get_FileInfo_InfoGeneraliPercorso", New Object() {percorso, pwd})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GB_Get_FileInfo_InfoGeneraliPercorsoAsync(ByVal percorso As String, ByVal pwd As String)
            Me.GB_Get_FileInfo_InfoGeneraliPercorsoAsync(percorso, pwd, Nothing)
        End Sub
        
        Public Overloads Sub GB_Get_FileInfo_InfoGeneraliPercorsoAsync(ByVal percorso As String, ByVal pwd As String, ByVal userState As Object)
            If (Me.GB_Get_FileInfo_InfoGeneraliPercorsoOperationCompleted Is Nothing) Then
                Me.GB_Get_FileInfo_InfoGeneraliPercorsoOperationCompleted = AddressOf Me.OnGB_Get_FileInfo_InfoGeneraliPercorsoOperationCompleted
            End If
            ' Path and password are packed in that order to match the function's parameters.
            Me.InvokeAsync("GB_Get_FileInfo_InfoGeneraliPercorso", New Object() {percorso, pwd}, Me.GB_Get_FileInfo_InfoGeneraliPercorsoOperationCompleted, userState)
        End Sub
        
        Private Sub OnGB_Get_FileInfo_InfoGeneraliPercorsoOperationCompleted(ByVal arg As Object)
            If (Not (Me.GB_Get_FileInfo_InfoGeneraliPercorsoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GB_Get_FileInfo_InfoGeneraliPercorsoCompleted(Me, New GB_Get_FileInfo_InfoGeneraliPercorsoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The time comes back as text, not DateTime, so converting it depends on the format the
        ''' server writes.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GB_Get_FileInfo_LastWriteTime", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GB_Get_FileInfo_LastWriteTime(ByVal nomeFile As String, ByVal pwd As String) As String
            Dim results() As Object = Me.Invoke("GB_Get_FileInfo_LastWriteTime", New Object() {nomeFile, pwd})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GB_Get_FileInfo_LastWriteTimeAsync(ByVal nomeFile As String, ByVal pwd As String)
            Me.GB_Get_FileInfo_LastWriteTimeAsync(nomeFile, pwd, Nothing)
        End Sub
        
        Public Overloads Sub GB_Get_FileInfo_LastWriteTimeAsync(ByVal nomeFile As String, ByVal pwd As String, ByVal userState As Object)
            If (Me.GB_Get_FileInfo_LastWriteTimeOperationCompleted Is Nothing) Then
                Me.GB_Get_FileInfo_LastWriteTimeOperationCompleted = AddressOf Me.OnGB_Get_FileInfo_LastWriteTimeOperationCompleted
            End If
            ' Starts the call and returns immediately; the text result is available only in the
            ' completion event.
            Me.InvokeAsync("GB_Get_FileInfo_LastWriteTime", New Object() {nomeFile, pwd}, Me.GB_Get_FileInfo_LastWriteTimeOperationCompleted, userState)
        End Sub
        
        Private Sub OnGB_Get_FileInfo_LastWriteTimeOperationCompleted(ByVal arg As Object)
            If (Not (Me.GB_Get_FileInfo_LastWriteTimeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GB_Get_FileInfo_LastWriteTimeCompleted(Me, New GB_Get_FileInfo_LastWriteTimeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Also returns text; parsing and culture handling are left to the caller.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GB_Get_FileInfo_LastAccessTime", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GB_Get_FileInfo_LastAccessTime(ByVal nomeFile As String, ByVal pwd As String) As String
            Dim results() As Object = Me.Invoke("GB_Get_FileInfo_LastAccessTime", New Object() {nomeFile, pwd})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GB_Get_FileInfo_LastAccessTimeAsync(ByVal nomeFile As String, ByVal pwd As String)
            Me.GB_Get_FileInfo_LastAccessTimeAsync(nomeFile, pwd, Nothing)
        End Sub
        
        Public Overloads Sub GB_Get_FileInfo_LastAccessTimeAsync(ByVal nomeFile As String, ByVal pwd As String, ByVal userState As Object)
            If (Me.GB_Get_FileInfo_LastAccessTimeOperationCompleted Is Nothing) Then
                Me.GB_Get_FileInfo_LastAccessTimeOperationCompleted = AddressOf Me.OnGB_Get_FileInfo_LastAccessTimeOperationCompleted
            End If
            Me.InvokeAsync("GB_Get_FileInfo_LastAccessTime", New Object() {nomeFile, pwd}, Me.GB_Get_FileInfo_LastAccessTimeOperationCompleted, userState)
        End Sub
        
        Private Sub OnGB_Get_FileInfo_LastAccessTimeOperationCompleted(ByVal arg As Object)
            If (Not (Me.GB_Get_FileInfo_LastAccessTimeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GB_Get_FileInfo_LastAccessTimeCompleted(Me, New GB_Get_FileInfo_LastAccessTimeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Even the size arrives as a string, so numeric use needs a parse step that can fail on
        ''' unexpected text.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GB_Get_FileInfo_FileSize", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GB_Get_FileInfo_FileSize(ByVal nomeFile As String, ByVal pwd As String) As String
            Dim results() As Object = Me.Invoke("GB_Get_FileInfo_FileSize", New Object() {nomeFile, pwd})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GB_Get_FileInfo_FileSizeAsync(ByVal nomeFile As String, ByVal pwd As String)
            Me.GB_Get_FileInfo_FileSizeAsync(nomeFile, pwd, Nothing)
        End Sub
        
        Public Overloads Sub GB_Get_FileInfo_FileSizeAsync(ByVal nomeFile As String, ByVal pwd As String, ByVal userState As Object)
            If (Me.GB_Get_FileInfo_FileSizeOperationCompleted Is Nothing) Then
                Me.GB_Get_FileInfo_FileSizeOperationCompleted = AddressOf Me.OnGB_Get_FileInfo_FileSizeOperationCompleted
            End If
            Me.InvokeAsync("GB_Get_FileInfo_FileSize", New Object() {nomeFile, pwd}, Me.GB_Get_FileInfo_FileSizeOperationCompleted, userState)
        End Sub
        
        Private Sub OnGB_Get_FileInfo_FileSizeOperationCompleted(ByVal arg As Object)
            If (Not (Me.GB_Get_FileInfo_FileSizeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GB_Get_FileInfo_FileSizeCompleted(Me, New GB_Get_FileInfo_FileSizeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes a path rather than a file name; the reply is again plain text.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GB_Get_FileInfo_DataUltimaModificaPercorso", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GB_Get_FileInfo_DataUltimaModificaPercorso(ByVal percorso As String, ByVal pwd As String) As String
            Dim results() As Object = Me.Invoke("GB_Get_FileInfo_DataUltimaModificaPercorso", New Object() {percorso, pwd})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GB_Get_FileInfo_DataUltimaModificaPercorsoAsync(ByVal percorso As String, ByVal pwd As String)
            Me.GB_Get_FileInfo_DataUltimaModificaPercorsoAsync(percorso, pwd, Nothing)
        End Sub
        
        Public Overloads Sub GB_Get_FileInfo_DataUltimaModificaPercorsoAsync(ByVal percorso As String, ByVal pwd As String, ByVal userState As Object)
            If (Me.GB_Get_FileInfo_DataUltimaModificaPercorsoOperationCompleted Is Nothing) Then
                Me.GB_Get_FileInfo_DataUltimaModificaPercorsoOperationCompleted = AddressOf Me.OnGB_Get_FileInfo_DataUltimaModificaPercorsoOperationCompleted
            End If
            Me.InvokeAsync("GB_Get_FileInfo_DataUltimaModificaPercorso", New Object() {percorso, pwd}, Me.GB_Get_FileInfo_DataUltimaModificaPercorsoOperationCompleted, userState)
        End Sub
        
        Private Sub OnGB_Get_FileInfo_DataUltimaModificaPercorsoOperationCompleted(ByVal arg As Object)
            If (Not (Me.GB_Get_FileInfo_DataUltimaModificaPercorsoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GB_Get_FileInfo_DataUltimaModificaPercorsoCompleted(Me, New GB_Get_FileInfo_DataUltimaModificaPercorsoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The list of files arrives as one string; how entries are separated is decided by the
        ''' service, not by this proxy.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GB_Get_FileInfo_ElencoFilePercorso", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GB_Get_FileInfo_ElencoFilePercorso(ByVal percorso As String, ByVal pwd As String) As String
            Dim results() As Object = Me.Invoke("GB_Get_FileInfo_ElencoFilePercorso", New Object() {percorso, pwd})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GB_Get_FileInfo_ElencoFilePercorsoAsync(ByVal percorso As String, ByVal pwd As String)
            Me.GB_Get_FileInfo_ElencoFilePercorsoAsync(percorso, pwd, Nothing)
        End Sub
        
        Public Overloads Sub GB_Get_FileInfo_ElencoFilePercorsoAsync(ByVal percorso As String, ByVal pwd As String, ByVal userState As Object)
            If (Me.GB_Get_FileInfo_ElencoFilePercorsoOperationCompleted Is Nothing) Then
                Me.GB_Get_FileInfo_ElencoFilePercorsoOperationCompleted = AddressOf Me.OnGB_Get_FileInfo_ElencoFilePercorsoOperationCompleted
            End If
            Me.InvokeAsync("GB_Get_FileInfo_ElencoFilePercorso", New Object() {percorso, pwd}, Me.GB_Get_FileInfo_ElencoFilePercorsoOperationCompleted, userState)
        End Sub
        
        Private Sub OnGB_Get_FileInfo_ElencoFilePercorsoOperationCompleted(ByVal arg As Object)
            If (Not (Me.GB_Get_FileInfo_ElencoFilePercorsoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GB_Get_FileInfo_ElencoFilePercorsoCompleted(Me, New GB_Get_FileInfo_ElencoFilePercorsoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Folder list, returned as a single string like the file list.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GB_Get_FileInfo_ElencoCartellePercorso", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GB_Get_FileInfo_ElencoCartellePercorso(ByVal percorso As String, ByVal pwd As String) As String
            Dim results() As Object = Me.Invoke("GB_Get_FileInfo_ElencoCartellePercorso", New Object() {percorso, pwd})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GB_Get_FileInfo_ElencoCartellePercorsoAsync(ByVal percorso As String, ByVal pwd As String)
            Me.GB_Get_FileInfo_ElencoCartellePercorsoAsync(percorso, pwd, Nothing)
        End Sub
        
        Public Overloads Sub GB_Get_FileInfo_ElencoCartellePercorsoAsync(ByVal percorso As String, ByVal pwd As String, ByVal userState As Object)
            If (Me.GB_Get_FileInfo_ElencoCartellePercorsoOperationCompleted Is Nothing) Then
                Me.GB_Get_FileInfo_ElencoCartellePercorsoOperationCompleted = AddressOf Me.OnGB_Get_FileInfo_ElencoCartellePercorsoOperationCompleted
            End If
            Me.InvokeAsync("GB_Get_FileInfo_ElencoCartellePercorso", New Object() {percorso, pwd}, Me.GB_Get_FileInfo_ElencoCartellePercorsoOperationCompleted, userState)
        End Sub
        
        Private Sub OnGB_Get_FileInfo_ElencoCartellePercorsoOperationCompleted(ByVal arg As Object)
            If (Not (Me.GB_Get_FileInfo_ElencoCartellePercorsoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GB_Get_FileInfo_ElencoCartellePercorsoCompleted(Me, New GB_Get_FileInfo_ElencoCartellePercorsoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Subfolder list, returned as a single string like the folder list.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GB_Get_FileInfo_ElencoSottoCartellePercorso", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GB_Get_FileInfo_ElencoSottoCartellePercorso(ByVal percorso As String, ByVal pwd As String) As String
            Dim results() As Object = Me.Invoke("GB_Get_FileInfo_ElencoSottoCartellePercorso", New Object() {percorso, pwd})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GB_Get_FileInfo_ElencoSottoCartellePercorsoAsync(ByVal percorso As String, ByVal pwd As String)
            Me.GB_Get_FileInfo_ElencoSottoCartellePercorsoAsync(percorso, pwd, Nothing)
        End Sub
        
        Public Overloads Sub GB_Get_FileInfo_ElencoSottoCartellePercorsoAsync(ByVal percorso As String, ByVal pwd As String, ByVal userState As Object)
            If (Me.GB_Get_FileInfo_ElencoSottoCartellePercorsoOperationCompleted Is Nothing) Then
                Me.GB_Get_FileInfo_ElencoSottoCartellePercorsoOperationCompleted = AddressOf Me.OnGB_Get_FileInfo_ElencoSottoCartellePercorsoOperationCompleted
            End If
            Me.InvokeAsync("GB_Get_FileInfo_ElencoSottoCartellePercorso", New Object() {percorso, pwd}, Me.GB_Get_FileInfo_ElencoSottoCartellePercorsoOperationCompleted, userState)
        End Sub
        
        Private Sub OnGB_Get_FileInfo_ElencoSottoCartellePercorsoOperationCompleted(ByVal arg As Object)
            If (Not (Me.GB_Get_FileInfo_ElencoSottoCartellePercorsoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GB_Get_FileInfo_ElencoSottoCartellePercorsoCompleted(Me, New GB_Get_FileInfo_ElencoSottoCartellePercorsoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The only file call with a typed result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GB_Get_FileInfo_IsReadOnly", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GB_Get_FileInfo_IsReadOnly(ByVal nomeFile As String, ByVal pwd As String) As Boolean
            Dim results() As Object = Me.Invoke("GB_Get_FileInfo_IsReadOnly", New Object() {nomeFile, pwd})
            ' A missing value becomes False under CType, so False does not by itself prove the
            ' file is writable.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub GB_Get_FileInfo_IsReadOnlyAsync(ByVal nomeFile As String, ByVal pwd As String)
            Me.GB_Get_FileInfo_IsReadOnlyAsync(nomeFile, pwd, Nothing)
        End Sub
        
        Public Overloads Sub GB_Get_FileInfo_IsReadOnlyAsync(ByVal nomeFile As String, ByVal pwd As String, ByVal userState As Object)
            If (Me.GB_Get_FileInfo_IsReadOnlyOperationCompleted Is Nothing) Then
                Me.GB_Get_FileInfo_IsReadOnlyOperationCompleted = AddressOf Me.OnGB_Get_FileInfo_IsReadOnlyOperationCompleted
            End If
            Me.InvokeAsync("GB_Get_FileInfo_IsReadOnly", New Object() {nomeFile, pwd}, Me.GB_Get_FileInfo_IsReadOnlyOperationCompleted, userState)
        End Sub
        
        Private Sub OnGB_Get_FileInfo_IsReadOnlyOperationCompleted(ByVal arg As Object)
            ' As in the other completion routines, the reply is dropped when
            ' GB_Get_FileInfo_IsReadOnlyCompleted has no handler.
            If (Not (Me.GB_Get_FileInfo_IsReadOnlyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GB_Get_FileInfo_IsReadOnlyCompleted(Me, New GB_Get_FileInfo_IsReadOnlyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class, which cancels a pending async call started with the same
        ''' userState; that call's completion event then reports Cancelled. Calls from the overloads
        ''' without userState were started with Nothing as state.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides "local" by host name and port only; the Url setter and the constructor both rely
        ''' on it.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and String.Empty return False before any parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor throws UriFormatException for a relative or malformed address,
            ' so a bad value makes the constructor or the Url setter fail instead of the later
            ' call.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
