
''' <summary>
''' Provides a typed client for the DbCommServicePortType contract by deriving from WCF's
''' ClientBase, whose Channel property carries every call to the service. Each operation appears as
''' four members: an explicit, editor-hidden interface implementation that hands a wrapped request
''' message straight to Channel; a public synchronous method that builds that request from a body
''' object and returns the unwrapped reply body; and the same explicit and public pair in Task-based
''' form. The public methods reach the explicit ones by casting Me to the contract interface, so all
''' traffic passes through the one channel this instance owns. That channel, set up by whichever
''' constructor ran, is the only state shared between calls.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
<System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class DbCommServicePortTypeClient
    Inherits System.ServiceModel.ClientBase(Of ZalviRen.ServiceReference1.DbCommServicePortType)
    Implements ZalviRen.ServiceReference1.DbCommServicePortType
    
    ''' <summary>
    ''' Reads the endpoint from the application configuration file. ClientBase throws
    ''' InvalidOperationException when the configuration has no endpoint for this contract, or more
    ''' than one, so this form needs exactly one matching entry.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Picks the configured endpoint whose name attribute equals endpointConfigurationName and
    ''' takes its binding, address and behaviours from there. An unknown name makes the base
    ''' constructor throw.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String)
        MyBase.New(endpointConfigurationName)
    End Sub
    
    ''' <summary>
    ''' Keeps the binding and behaviours of the named configuration entry but replaces its address
    ''' with remoteAddress. The string must form a valid URI, or building the endpoint address fails
    ''' inside the base constructor.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub
    
    ''' <summary>
    ''' Works like the string overload, but the caller passes a ready EndpointAddress, which can
    ''' also carry identity and headers that a plain string cannot express.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub
    
    ''' <summary>
    ''' Skips configuration entirely, because binding and address come from code. Nothing in the
    ''' config file affects an instance built this way, which suits endpoints chosen at run time.
    ''' </summary>
    Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(binding, remoteAddress)
    End Sub
    
    ''' <summary>
    ''' Explicit implementation of the contract's GetServiceVer. The Advanced editor-browsable state
    ''' keeps it out of default completion lists, so callers normally use the public overload that
    ''' takes the bare body type.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetServiceVer(ByVal request As ZalviRen.ServiceReference1.GetServiceVerRequest) As ZalviRen.ServiceReference1.GetServiceVerResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetServiceVer
        ' The first read of Channel makes ClientBase create the channel and open it automatically,
        ' and later calls reuse it. Once the channel faults, every further call on this instance
        ' throws until a new client is constructed.
        Return MyBase.Channel.GetServiceVer(request)
    End Function
    
    ''' <summary>
    ''' The parameter carries a 1 suffix because inside a VB Function the function's own name serves
    ''' as its return variable, so a parameter named GetServiceVer would clash with it.
    ''' </summary>
    Public Function GetServiceVer(ByVal GetServiceVer1 As ZalviRen.ServiceReference1.GetServiceVer) As ZalviRen.ServiceReference1.GetServiceVerResponse
        ' A fresh request wrapper is built on each call, so repeated calls share no message
        ' objects. The body argument is the only member set on it here.
        Dim inValue As ZalviRen.ServiceReference1.GetServiceVerRequest = New ZalviRen.ServiceReference1.GetServiceVerRequest
        inValue.GetServiceVer = GetServiceVer1
        ' The cast to the interface is required because the implementing member has a different
        ' public name. No public member called GetServiceVer accepts the request wrapper, so
        ' calling it on Me directly would not reach the channel.
        Dim retVal As ZalviRen.ServiceReference1.GetServiceVerResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetServiceVer(inValue)
        ' Unwraps the reply: the Response1 wrapper holds the body under GetServiceVerResponse, and
        ' only that body goes back to the caller. Faults and transport errors have already been
        ' thrown by the line above.
        Return retVal.GetServiceVerResponse
    End Function
    
    ''' <summary>
    ''' Task-based counterpart of the explicit implementation. The channel starts the exchange, and
    ''' the returned task completes with the reply wrapper or faults with the communication error.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetServiceVerAsync(ByVal request As ZalviRen.ServiceReference1.GetServiceVerRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetServiceVerResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetServiceVerAsync
        Return MyBase.Channel.GetServiceVerAsync(request)
    End Function
    
    ''' <summary>
    ''' Unlike the synchronous overload, this returns the Response1 wrapper rather than the body, so
    ''' after awaiting, read GetServiceVerResponse to get what GetServiceVer would have returned. No
    ''' suffix is needed on the parameter because the function is named GetServiceVerAsync.
    ''' </summary>
    Public Function GetServiceVerAsync(ByVal GetServiceVer As ZalviRen.ServiceReference1.GetServiceVer) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetServiceVerResponse1)
        Dim inValue As ZalviRen.ServiceReference1.GetServiceVerRequest = New ZalviRen.ServiceReference1.GetServiceVerRequest
        inValue.GetServiceVer = GetServiceVer
        ' No Await is used, so this method returns as soon as the channel hands back its task, and
        ' the exchange continues after the method exits.
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetServiceVerAsync(inValue)
    End Function
    
    ''' <summary>
    ''' Forwards the CreateDbCommHandleRequest to the channel unchanged. This proxy adds no
    ''' validation or retry, so the service alone decides what an empty or repeated body means.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_CreateDbCommHandle(ByVal request As ZalviRen.ServiceReference1.CreateDbCommHandleRequest) As ZalviRen.ServiceReference1.CreateDbCommHandleResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.CreateDbCommHandle
        Return MyBase.Channel.CreateDbCommHandle(request)
    End Function
    
    ''' <summary>
    ''' Blocks the calling thread until the reply arrives. If the binding's send timeout passes
    ''' first, a TimeoutException propagates out of this method.
    ''' </summary>
    Public Function CreateDbCommHandle(ByVal CreateDbCommHandle1 As ZalviRen.ServiceReference1.CreateDbCommHandle) As ZalviRen.ServiceReference1.CreateDbCommHandleResponse
        Dim inValue As ZalviRen.ServiceReference1.CreateDbCommHandleRequest = New ZalviRen.ServiceReference1.CreateDbCommHandleRequest
        inValue.CreateDbCommHandle = CreateDbCommHandle1
        ' retVal is the message-level wrapper, and only its single body member is passed on below.
        Dim retVal As ZalviRen.ServiceReference1.CreateDbCommHandleResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).CreateDbCommHandle(inValue)
        Return retVal.CreateDbCommHandleResponse
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_CreateDbCommHandleAsync(ByVal request As ZalviRen.ServiceReference1.CreateDbCommHandleRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.CreateDbCommHandleResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.CreateDbCommHandleAsync
        ' Returns the channel's task directly, so the task's result is the message wrapper, not
        ' the CreateDbCommHandleResponse body.
        Return MyBase.Channel.CreateDbCommHandleAsync(request)
    End Function
    
    ''' <summary>
    ''' After awaiting, callers must unwrap CreateDbCommHandleResponse themselves, because this
    ''' overload does not do it for them.
    ''' </summary>
    Public Function CreateDbCommHandleAsync(ByVal CreateDbCommHandle As ZalviRen.ServiceReference1.CreateDbCommHandle) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.CreateDbCommHandleResponse1)
        Dim inValue As ZalviRen.ServiceReference1.CreateDbCommHandleRequest = New ZalviRen.ServiceReference1.CreateDbCommHandleRequest
        inValue.CreateDbCommHandle = CreateDbCommHandle
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).CreateDbCommHandleAsync(inValue)
    End Function
    
    ''' <summary>
    ''' The Implements target must match the interface member's exact spelling, DestoryDbCommHandle.
    ''' The method name itself is free, but the clause is what binds it to the contract.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_DestoryDbCommHandle(ByVal request As ZalviRen.ServiceReference1.DestoryDbCommHandleRequest) As ZalviRen.ServiceReference1.DestoryDbCommHandleResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.DestoryDbCommHandle
        Return MyBase.Channel.DestoryDbCommHandle(request)
    End Function
    
    ''' <summary>
    ''' Returns the DestoryDbCommHandleResponse body. Like every call here, it leaves the client
    ''' open, so closing or aborting the client through ClientBase stays the caller's job.
    ''' </summary>
    Public Function DestoryDbCommHandle(ByVal DestoryDbCommHandle1 As ZalviRen.ServiceReference1.DestoryDbCommHandle) As ZalviRen.ServiceReference1.DestoryDbCommHandleResponse
        Dim inValue As ZalviRen.ServiceReference1.DestoryDbCommHandleRequest = New ZalviRen.ServiceReference1.DestoryDbCommHandleRequest
        inValue.DestoryDbCommHandle = DestoryDbCommHandle1
        ' Dispatching through the interface cast routes this through the explicit implementation
        ' above and therefore through Channel.
        Dim retVal As ZalviRen.ServiceReference1.DestoryDbCommHandleResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).DestoryDbCommHandle(inValue)
        Return retVal.DestoryDbCommHandleResponse
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_DestoryDbCommHandleAsync(ByVal request As ZalviRen.ServiceReference1.DestoryDbCommHandleRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.DestoryDbCommHandleResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.DestoryDbCommHandleAsync
        ' Passes the wrapped request to the channel's task-based operation without awaiting it.
        Return MyBase.Channel.DestoryDbCommHandleAsync(request)
    End Function
    
    ''' <summary>
    ''' The result type is the DestoryDbCommHandleResponse1 wrapper, so awaiting code reads its
    ''' DestoryDbCommHandleResponse member.
    ''' </summary>
    Public Function DestoryDbCommHandleAsync(ByVal DestoryDbCommHandle As ZalviRen.ServiceReference1.DestoryDbCommHandle) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.DestoryDbCommHandleResponse1)
        Dim inValue As ZalviRen.ServiceReference1.DestoryDbCommHandleRequest = New ZalviRen.ServiceReference1.DestoryDbCommHandleRequest
        inValue.DestoryDbCommHandle = DestoryDbCommHandle
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).DestoryDbCommHandleAsync(inValue)
    End Function
    
    ''' <summary>
    ''' Sends the GetDbCommStatusRequest straight to the channel. The Response1 type it returns is
    ''' the whole reply message, not just its body.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetDbCommStatus(ByVal request As ZalviRen.ServiceReference1.GetDbCommStatusRequest) As ZalviRen.ServiceReference1.GetDbCommStatusResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetDbCommStatus
        Return MyBase.Channel.GetDbCommStatus(request)
    End Function
    
    ''' <summary>
    ''' Public entry point for GetDbCommStatus. It wraps the body, dispatches through the interface
    ''' and unwraps the reply, so callers never handle the message wrappers.
    ''' </summary>
    Public Function GetDbCommStatus(ByVal GetDbCommStatus1 As ZalviRen.ServiceReference1.GetDbCommStatus) As ZalviRen.ServiceReference1.GetDbCommStatusResponse
        Dim inValue As ZalviRen.ServiceReference1.GetDbCommStatusRequest = New ZalviRen.ServiceReference1.GetDbCommStatusRequest
        inValue.GetDbCommStatus = GetDbCommStatus1
        ' If no earlier call has opened the channel, this call opens it implicitly, and a failure
        ' to open surfaces as an exception from this line.
        Dim retVal As ZalviRen.ServiceReference1.GetDbCommStatusResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetDbCommStatus(inValue)
        Return retVal.GetDbCommStatusResponse
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetDbCommStatusAsync(ByVal request As ZalviRen.ServiceReference1.GetDbCommStatusRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbCommStatusResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetDbCommStatusAsync
        Return MyBase.Channel.GetDbCommStatusAsync(request)
    End Function
    
    ''' <summary>
    ''' The task yields the reply wrapper, so await it and then read GetDbCommStatusResponse.
    ''' </summary>
    Public Function GetDbCommStatusAsync(ByVal GetDbCommStatus As ZalviRen.ServiceReference1.GetDbCommStatus) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbCommStatusResponse1)
        Dim inValue As ZalviRen.ServiceReference1.GetDbCommStatusRequest = New ZalviRen.ServiceReference1.GetDbCommStatusRequest
        inValue.GetDbCommStatus = GetDbCommStatus
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetDbCommStatusAsync(inValue)
    End Function
    
    ''' <summary>
    ''' Satisfies the interface member GetDbTagCount while staying hidden from default completion
    ''' lists through the Advanced state.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetDbTagCount(ByVal request As ZalviRen.ServiceReference1.GetDbTagCountRequest) As ZalviRen.ServiceReference1.GetDbTagCountResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetDbTagCount
        Return MyBase.Channel.GetDbTagCount(request)
    End Function
    
    ''' <summary>
    ''' Synchronous form that returns the GetDbTagCountResponse body taken from the reply wrapper.
    ''' </summary>
    Public Function GetDbTagCount(ByVal GetDbTagCount1 As ZalviRen.ServiceReference1.GetDbTagCount) As ZalviRen.ServiceReference1.GetDbTagCountResponse
        Dim inValue As ZalviRen.ServiceReference1.GetDbTagCountRequest = New ZalviRen.ServiceReference1.GetDbTagCountRequest
        inValue.GetDbTagCount = GetDbTagCount1
        ' Calling through the interface is what lets this public overload reach the explicitly
        ' implemented member above.
        Dim retVal As ZalviRen.ServiceReference1.GetDbTagCountResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetDbTagCount(inValue)
        Return retVal.GetDbTagCountResponse
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetDbTagCountAsync(ByVal request As ZalviRen.ServiceReference1.GetDbTagCountRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbTagCountResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetDbTagCountAsync
        ' Hands back the channel's Task unchanged, so the continuation context and exception
        ' timing are those of the channel's task.
        Return MyBase.Channel.GetDbTagCountAsync(request)
    End Function
    
    ''' <summary>
    ''' Wraps the body in a new GetDbTagCountRequest and returns a task of the wrapper type, not of
    ''' GetDbTagCountResponse.
    ''' </summary>
    Public Function GetDbTagCountAsync(ByVal GetDbTagCount As ZalviRen.ServiceReference1.GetDbTagCount) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbTagCountResponse1)
        Dim inValue As ZalviRen.ServiceReference1.GetDbTagCountRequest = New ZalviRen.ServiceReference1.GetDbTagCountRequest
        inValue.GetDbTagCount = GetDbTagCount
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetDbTagCountAsync(inValue)
    End Function
    
    ''' <summary>
    ''' Explicit implementation for GetDbTagInfo. Its request and reply types are message wrappers
    ''' around the body types the public overload exposes.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetDbTagInfo(ByVal request As ZalviRen.ServiceReference1.GetDbTagInfoRequest) As ZalviRen.ServiceReference1.GetDbTagInfoResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetDbTagInfo
        Return MyBase.Channel.GetDbTagInfo(request)
    End Function
    
    ''' <summary>
    ''' The parameter is named GetDbTagInfo1 rather than GetDbTagInfo because of the VB rule that a
    ''' Function's name doubles as its return variable.
    ''' </summary>
    Public Function GetDbTagInfo(ByVal GetDbTagInfo1 As ZalviRen.ServiceReference1.GetDbTagInfo) As ZalviRen.ServiceReference1.GetDbTagInfoResponse
        Dim inValue As ZalviRen.ServiceReference1.GetDbTagInfoRequest = New ZalviRen.ServiceReference1.GetDbTagInfoRequest
        inValue.GetDbTagInfo = GetDbTagInfo1
        ' Exceptions from the service, such as FaultException or CommunicationException, propagate
        ' from this call unchanged, since nothing here catches them.
        Dim retVal As ZalviRen.ServiceReference1.GetDbTagInfoResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetDbTagInfo(inValue)
        ' Unwraps the reply body, so callers see GetDbTagInfoResponse and never
        ' GetDbTagInfoResponse1.
        Return retVal.GetDbTagInfoResponse
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetDbTagInfoAsync(ByVal request As ZalviRen.ServiceReference1.GetDbTagInfoRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbTagInfoResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetDbTagInfoAsync
        Return MyBase.Channel.GetDbTagInfoAsync(request)
    End Function
    
    ''' <summary>
    ''' Asynchronous public form. The awaited result is the GetDbTagInfoResponse1 wrapper, not the
    ''' body.
    ''' </summary>
    Public Function GetDbTagInfoAsync(ByVal GetDbTagInfo As ZalviRen.ServiceReference1.GetDbTagInfo) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbTagInfoResponse1)
        Dim inValue As ZalviRen.ServiceReference1.GetDbTagInfoRequest = New ZalviRen.ServiceReference1.GetDbTagInfoRequest
        inValue.GetDbTagInfo = GetDbTagInfo
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetDbTagInfoAsync(inValue)
    End Function
    
    ''' <summary>
    ''' Forwards GetDbNodeTagInfoRequest to the channel. This member and its async sibling are the
    ''' only places the GetDbNodeTagInfo operation touches Channel.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetDbNodeTagInfo(ByVal request As ZalviRen.ServiceReference1.GetDbNodeTagInfoRequest) As ZalviRen.ServiceReference1.GetDbNodeTagInfoResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetDbNodeTagInfo
        Return MyBase.Channel.GetDbNodeTagInfo(request)
    End Function
    
    ''' <summary>
    ''' Builds the request, calls through the interface and returns the GetDbNodeTagInfoResponse
    ''' body. Each call creates its own wrapper.
    ''' </summary>
    Public Function GetDbNodeTagInfo(ByVal GetDbNodeTagInfo1 As ZalviRen.ServiceReference1.GetDbNodeTagInfo) As ZalviRen.ServiceReference1.GetDbNodeTagInfoResponse
        Dim inValue As ZalviRen.ServiceReference1.GetDbNodeTagInfoRequest = New ZalviRen.ServiceReference1.GetDbNodeTagInfoRequest
        inValue.GetDbNodeTagInfo = GetDbNodeTagInfo1
        ' The interface cast forces dispatch to the explicit implementation, because a direct call
        ' on Me would bind to this public overload's signature.
        Dim retVal As ZalviRen.ServiceReference1.GetDbNodeTagInfoResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetDbNodeTagInfo(inValue)
        Return retVal.GetDbNodeTagInfoResponse
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetDbNodeTagInfoAsync(ByVal request As ZalviRen.ServiceReference1.GetDbNodeTagInfoRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbNodeTagInfoResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetDbNodeTagInfoAsync
        ' Starts the exchange on the channel and returns its task immediately.
        Return MyBase.Channel.GetDbNodeTagInfoAsync(request)
    End Function
    
    ''' <summary>
    ''' The parameter can share the operation's name because this function is named
    ''' GetDbNodeTagInfoAsync, and the parameter name shadows the type name inside the body.
    ''' </summary>
    Public Function GetDbNodeTagInfoAsync(ByVal GetDbNodeTagInfo As ZalviRen.ServiceReference1.GetDbNodeTagInfo) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbNodeTagInfoResponse1)
        Dim inValue As ZalviRen.ServiceReference1.GetDbNodeTagInfoRequest = New ZalviRen.ServiceReference1.GetDbNodeTagInfoRequest
        inValue.GetDbNodeTagInfo = GetDbNodeTagInfo
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetDbNodeTagInfoAsync(inValue)
    End Function
    
    ''' <summary>
    ''' Explicit GetDbNodeInfo implementation, kept out of default completion lists by the Advanced
    ''' state.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetDbNodeInfo(ByVal request As ZalviRen.ServiceReference1.GetDbNodeInfoRequest) As ZalviRen.ServiceReference1.GetDbNodeInfoResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetDbNodeInfo
        Return MyBase.Channel.GetDbNodeInfo(request)
    End Function
    
    ''' <summary>
    ''' Synchronous public call that returns the GetDbNodeInfoResponse body extracted from the reply
    ''' wrapper.
    ''' </summary>
    Public Function GetDbNodeInfo(ByVal GetDbNodeInfo1 As ZalviRen.ServiceReference1.GetDbNodeInfo) As ZalviRen.ServiceReference1.GetDbNodeInfoResponse
        Dim inValue As ZalviRen.ServiceReference1.GetDbNodeInfoRequest = New ZalviRen.ServiceReference1.GetDbNodeInfoRequest
        inValue.GetDbNodeInfo = GetDbNodeInfo1
        ' Goes through the same channel as every other operation, so a fault raised by an earlier
        ' call makes this one throw as well.
        Dim retVal As ZalviRen.ServiceReference1.GetDbNodeInfoResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetDbNodeInfo(inValue)
        Return retVal.GetDbNodeInfoResponse
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetDbNodeInfoAsync(ByVal request As ZalviRen.ServiceReference1.GetDbNodeInfoRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbNodeInfoResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetDbNodeInfoAsync
        Return MyBase.Channel.GetDbNodeInfoAsync(request)
    End Function
    
    ''' <summary>
    ''' Returns the task of the wrapper type, so read GetDbNodeInfoResponse from its result after
    ''' awaiting.
    ''' </summary>
    Public Function GetDbNodeInfoAsync(ByVal GetDbNodeInfo As ZalviRen.ServiceReference1.GetDbNodeInfo) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbNodeInfoResponse1)
        Dim inValue As ZalviRen.ServiceReference1.GetDbNodeInfoRequest = New ZalviRen.ServiceReference1.GetDbNodeInfoRequest
        inValue.GetDbNodeInfo = GetDbNodeInfo
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetDbNodeInfoAsync(inValue)
    End Function
    
    ''' <summary>
    ''' Forwards the GetAllDbTagTypeRequest to the channel without change and returns the full reply
    ''' message wrapper.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetAllDbTagType(ByVal request As ZalviRen.ServiceReference1.GetAllDbTagTypeRequest) As ZalviRen.ServiceReference1.GetAllDbTagTypeResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetAllDbTagType
        Return MyBase.Channel.GetAllDbTagType(request)
    End Function
    
    ''' <summary>
    ''' Wraps GetAllDbTagType1 as the request body, sends it and returns only the
    ''' GetAllDbTagTypeResponse part of the reply.
    ''' </summary>
    Public Function GetAllDbTagType(ByVal GetAllDbTagType1 As ZalviRen.ServiceReference1.GetAllDbTagType) As ZalviRen.ServiceReference1.GetAllDbTagTypeResponse
        Dim inValue As ZalviRen.ServiceReference1.GetAllDbTagTypeRequest = New ZalviRen.ServiceReference1.GetAllDbTagTypeRequest
        inValue.GetAllDbTagType = GetAllDbTagType1
        ' retVal is read only for its body member on the next line, and the wrapper is then
        ' discarded.
        Dim retVal As ZalviRen.ServiceReference1.GetAllDbTagTypeResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetAllDbTagType(inValue)
        Return retVal.GetAllDbTagTypeResponse
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetAllDbTagTypeAsync(ByVal request As ZalviRen.ServiceReference1.GetAllDbTagTypeRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetAllDbTagTypeResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetAllDbTagTypeAsync
        ' Task-based channel call. Its task completes with the reply wrapper or faults with the
        ' communication error.
        Return MyBase.Channel.GetAllDbTagTypeAsync(request)
    End Function
    
    ''' <summary>
    ''' Unlike GetAllDbTagType, this does not unwrap the reply. Awaiting code gets
    ''' GetAllDbTagTypeResponse1.
    ''' </summary>
    Public Function GetAllDbTagTypeAsync(ByVal GetAllDbTagType As ZalviRen.ServiceReference1.GetAllDbTagType) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetAllDbTagTypeResponse1)
        Dim inValue As ZalviRen.ServiceReference1.GetAllDbTagTypeRequest = New ZalviRen.ServiceReference1.GetAllDbTagTypeRequest
        inValue.GetAllDbTagType = GetAllDbTagType
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetAllDbTagTypeAsync(inValue)
    End Function
    
    ''' <summary>
    ''' Explicit implementation for GetDbTagTypePar that passes the request message straight to
    ''' Channel.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetDbTagTypePar(ByVal request As ZalviRen.ServiceReference1.GetDbTagTypeParRequest) As ZalviRen.ServiceReference1.GetDbTagTypeParResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetDbTagTypePar
        Return MyBase.Channel.GetDbTagTypePar(request)
    End Function
    
    ''' <summary>
    ''' Synchronous public form that returns the GetDbTagTypeParResponse body. The calling thread
    ''' waits for the full round trip.
    ''' </summary>
    Public Function GetDbTagTypePar(ByVal GetDbTagTypePar1 As ZalviRen.ServiceReference1.GetDbTagTypePar) As ZalviRen.ServiceReference1.GetDbTagTypeParResponse
        Dim inValue As ZalviRen.ServiceReference1.GetDbTagTypeParRequest = New ZalviRen.ServiceReference1.GetDbTagTypeParRequest
        inValue.GetDbTagTypePar = GetDbTagTypePar1
        ' The interface cast reaches the Advanced-marked implementation, whose public name differs
        ' from the contract member it implements.
        Dim retVal As ZalviRen.ServiceReference1.GetDbTagTypeParResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetDbTagTypePar(inValue)
        Return retVal.GetDbTagTypeParResponse
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetDbTagTypeParAsync(ByVal request As ZalviRen.ServiceReference1.GetDbTagTypeParRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbTagTypeParResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetDbTagTypeParAsync
        Return MyBase.Channel.GetDbTagTypeParAsync(request)
    End Function
    
    ''' <summary>
    ''' Async public form that returns the wrapper task. The body is reached through its
    ''' GetDbTagTypeParResponse member.
    ''' </summary>
    Public Function GetDbTagTypeParAsync(ByVal GetDbTagTypePar As ZalviRen.ServiceReference1.GetDbTagTypePar) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbTagTypeParResponse1)
        Dim inValue As ZalviRen.ServiceReference1.GetDbTagTypeParRequest = New ZalviRen.ServiceReference1.GetDbTagTypeParRequest
        inValue.GetDbTagTypePar = GetDbTagTypePar
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetDbTagTypeParAsync(inValue)
    End Function
    
    ''' <summary>
    ''' Channel forwarding for GetDbTagParNo. The request and reply are message wrappers around the
    ''' public overload's body types.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetDbTagParNo(ByVal request As ZalviRen.ServiceReference1.GetDbTagParNoRequest) As ZalviRen.ServiceReference1.GetDbTagParNoResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetDbTagParNo
        Return MyBase.Channel.GetDbTagParNo(request)
    End Function
    
    ''' <summary>
    ''' Wraps the body, dispatches through the interface and unwraps GetDbTagParNoResponse for the
    ''' caller.
    ''' </summary>
    Public Function GetDbTagParNo(ByVal GetDbTagParNo1 As ZalviRen.ServiceReference1.GetDbTagParNo) As ZalviRen.ServiceReference1.GetDbTagParNoResponse
        Dim inValue As ZalviRen.ServiceReference1.GetDbTagParNoRequest = New ZalviRen.ServiceReference1.GetDbTagParNoRequest
        inValue.GetDbTagParNo = GetDbTagParNo1
        ' Any timeout or fault raised by the binding surfaces here as an exception rather than as
        ' an empty result.
        Dim retVal As ZalviRen.ServiceReference1.GetDbTagParNoResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetDbTagParNo(inValue)
        Return retVal.GetDbTagParNoResponse
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetDbTagParNoAsync(ByVal request As ZalviRen.ServiceReference1.GetDbTagParNoRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbTagParNoResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetDbTagParNoAsync
        Return MyBase.Channel.GetDbTagParNoAsync(request)
    End Function
    
    ''' <summary>
    ''' The returned task yields GetDbTagParNoResponse1, so callers must unwrap it themselves.
    ''' </summary>
    Public Function GetDbTagParNoAsync(ByVal GetDbTagParNo As ZalviRen.ServiceReference1.GetDbTagParNo) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbTagParNoResponse1)
        Dim inValue As ZalviRen.ServiceReference1.GetDbTagParNoRequest = New ZalviRen.ServiceReference1.GetDbTagParNoRequest
        inValue.GetDbTagParNo = GetDbTagParNo
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetDbTagParNoAsync(inValue)
    End Function
    
    ''' <summary>
    ''' Explicit implementation for GetDbTagParData that forwards the request message unchanged.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetDbTagParData(ByVal request As ZalviRen.ServiceReference1.GetDbTagParDataRequest) As ZalviRen.ServiceReference1.GetDbTagParDataResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetDbTagParData
        Return MyBase.Channel.GetDbTagParData(request)
    End Function
    
    ''' <summary>
    ''' Synchronous read that returns the GetDbTagParDataResponse body from the reply wrapper.
    ''' </summary>
    Public Function GetDbTagParData(ByVal GetDbTagParData1 As ZalviRen.ServiceReference1.GetDbTagParData) As ZalviRen.ServiceReference1.GetDbTagParDataResponse
        Dim inValue As ZalviRen.ServiceReference1.GetDbTagParDataRequest = New ZalviRen.ServiceReference1.GetDbTagParDataRequest
        inValue.GetDbTagParData = GetDbTagParData1
        ' Routing through the interface cast means any change to the explicit member above also
        ' changes this overload's behaviour.
        Dim retVal As ZalviRen.ServiceReference1.GetDbTagParDataResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetDbTagParData(inValue)
        Return retVal.GetDbTagParDataResponse
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetDbTagParDataAsync(ByVal request As ZalviRen.ServiceReference1.GetDbTagParDataRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbTagParDataResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetDbTagParDataAsync
        Return MyBase.Channel.GetDbTagParDataAsync(request)
    End Function
    
    ''' <summary>
    ''' Async counterpart that returns the reply wrapper's task. The GetDbTagParDataResponse body
    ''' sits inside its result.
    ''' </summary>
    Public Function GetDbTagParDataAsync(ByVal GetDbTagParData As ZalviRen.ServiceReference1.GetDbTagParData) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbTagParDataResponse1)
        Dim inValue As ZalviRen.ServiceReference1.GetDbTagParDataRequest = New ZalviRen.ServiceReference1.GetDbTagParDataRequest
        inValue.GetDbTagParData = GetDbTagParData
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetDbTagParDataAsync(inValue)
    End Function
    
    ''' <summary>
    ''' Explicit SetDbTagParData implementation. The request wrapper goes to Channel exactly as
    ''' received.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_SetDbTagParData(ByVal request As ZalviRen.ServiceReference1.SetDbTagParDataRequest) As ZalviRen.ServiceReference1.SetDbTagParDataResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.SetDbTagParData
        Return MyBase.Channel.SetDbTagParData(request)
    End Function
    
    ''' <summary>
    ''' Sends the SetDbTagParData body and returns the SetDbTagParDataResponse body. The proxy
    ''' itself changes no local state.
    ''' </summary>
    Public Function SetDbTagParData(ByVal SetDbTagParData1 As ZalviRen.ServiceReference1.SetDbTagParData) As ZalviRen.ServiceReference1.SetDbTagParDataResponse
        Dim inValue As ZalviRen.ServiceReference1.SetDbTagParDataRequest = New ZalviRen.ServiceReference1.SetDbTagParDataRequest
        inValue.SetDbTagParData = SetDbTagParData1
        ' The call completes only after the reply message arrives, and a faulted reply is thrown
        ' rather than returned.
        Dim retVal As ZalviRen.ServiceReference1.SetDbTagParDataResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).SetDbTagParData(inValue)
        Return retVal.SetDbTagParDataResponse
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_SetDbTagParDataAsync(ByVal request As ZalviRen.ServiceReference1.SetDbTagParDataRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.SetDbTagParDataResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.SetDbTagParDataAsync
        Return MyBase.Channel.SetDbTagParDataAsync(request)
    End Function
    
    ''' <summary>
    ''' Async form whose awaited result is the SetDbTagParDataResponse1 wrapper.
    ''' </summary>
    Public Function SetDbTagParDataAsync(ByVal SetDbTagParData As ZalviRen.ServiceReference1.SetDbTagParData) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.SetDbTagParDataResponse1)
        Dim inValue As ZalviRen.ServiceReference1.SetDbTagParDataRequest = New ZalviRen.ServiceReference1.SetDbTagParDataRequest
        inValue.SetDbTagParData = SetDbTagParData
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).SetDbTagParDataAsync(inValue)
    End Function
    
    ''' <summary>
    ''' Explicit implementation for GetHisData that forwards the wrapped request to the channel.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetHisData(ByVal request As ZalviRen.ServiceReference1.GetHisDataRequest) As ZalviRen.ServiceReference1.GetHisDataResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetHisData
        Return MyBase.Channel.GetHisData(request)
    End Function
    
    ''' <summary>
    ''' Synchronous public form that returns only the GetHisDataResponse body.
    ''' </summary>
    Public Function GetHisData(ByVal GetHisData1 As ZalviRen.ServiceReference1.GetHisData) As ZalviRen.ServiceReference1.GetHisDataResponse
        Dim inValue As ZalviRen.ServiceReference1.GetHisDataRequest = New ZalviRen.ServiceReference1.GetHisDataRequest
        inValue.GetHisData = GetHisData1
        ' The interface cast is needed here too, since GetHisData on Me resolves to this overload,
        ' which takes the body type rather than the request wrapper.
        Dim retVal As ZalviRen.ServiceReference1.GetHisDataResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetHisData(inValue)
        Return retVal.GetHisDataResponse
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetHisDataAsync(ByVal request As ZalviRen.ServiceReference1.GetHisDataRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetHisDataResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetHisDataAsync
        Return MyBase.Channel.GetHisDataAsync(request)
    End Function
    
    ''' <summary>
    ''' Returns the task of GetHisDataResponse1. Read GetHisDataResponse from the result after
    ''' awaiting.
    ''' </summary>
    Public Function GetHisDataAsync(ByVal GetHisData As ZalviRen.ServiceReference1.GetHisData) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetHisDataResponse1)
        Dim inValue As ZalviRen.ServiceReference1.GetHisDataRequest = New ZalviRen.ServiceReference1.GetHisDataRequest
        inValue.GetHisData = GetHisData
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetHisDataAsync(inValue)
    End Function
    
    ''' <summary>
    ''' Explicit GetHisDataRaw implementation. It is a separate contract operation from GetHisData,
    ''' with its own request and reply wrappers.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetHisDataRaw(ByVal request As ZalviRen.ServiceReference1.GetHisDataRawRequest) As ZalviRen.ServiceReference1.GetHisDataRawResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetHisDataRaw
        Return MyBase.Channel.GetHisDataRaw(request)
    End Function
    
    ''' <summary>
    ''' Wraps GetHisDataRaw1, sends it and unwraps the GetHisDataRawResponse body.
    ''' </summary>
    Public Function GetHisDataRaw(ByVal GetHisDataRaw1 As ZalviRen.ServiceReference1.GetHisDataRaw) As ZalviRen.ServiceReference1.GetHisDataRawResponse
        Dim inValue As ZalviRen.ServiceReference1.GetHisDataRawRequest = New ZalviRen.ServiceReference1.GetHisDataRawRequest
        inValue.GetHisDataRaw = GetHisDataRaw1
        ' The call blocks until the reply or an exception arrives and uses the single channel this
        ' client owns.
        Dim retVal As ZalviRen.ServiceReference1.GetHisDataRawResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetHisDataRaw(inValue)
        Return retVal.GetHisDataRawResponse
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetHisDataRawAsync(ByVal request As ZalviRen.ServiceReference1.GetHisDataRawRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetHisDataRawResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetHisDataRawAsync
        Return MyBase.Channel.GetHisDataRawAsync(request)
    End Function
    
    ''' <summary>
    ''' Async form that returns the wrapper task without awaiting it.
    ''' </summary>
    Public Function GetHisDataRawAsync(ByVal GetHisDataRaw As ZalviRen.ServiceReference1.GetHisDataRaw) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetHisDataRawResponse1)
        Dim inValue As ZalviRen.ServiceReference1.GetHisDataRawRequest = New ZalviRen.ServiceReference1.GetHisDataRawRequest
        inValue.GetHisDataRaw = GetHisDataRaw
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetHisDataRawAsync(inValue)
    End Function
    
    ''' <summary>
    ''' Forwards the InsertHisDataRequest message to the channel unchanged.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_InsertHisData(ByVal request As ZalviRen.ServiceReference1.InsertHisDataRequest) As ZalviRen.ServiceReference1.InsertHisDataResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.InsertHisData
        Return MyBase.Channel.InsertHisData(request)
    End Function
    
    ''' <summary>
    ''' Synchronous send of an InsertHisData body that returns the InsertHisDataResponse body.
    ''' Nothing here retries, so a failed call must be repeated by the caller if needed.
    ''' </summary>
    Public Function InsertHisData(ByVal InsertHisData1 As ZalviRen.ServiceReference1.InsertHisData) As ZalviRen.ServiceReference1.InsertHisDataResponse
        Dim inValue As ZalviRen.ServiceReference1.InsertHisDataRequest = New ZalviRen.ServiceReference1.InsertHisDataRequest
        inValue.InsertHisData = InsertHisData1
        ' Exceptions from the binding or the service come out of this call unchanged.
        Dim retVal As ZalviRen.ServiceReference1.InsertHisDataResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).InsertHisData(inValue)
        Return retVal.InsertHisDataResponse
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_InsertHisDataAsync(ByVal request As ZalviRen.ServiceReference1.InsertHisDataRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.InsertHisDataResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.InsertHisDataAsync
        Return MyBase.Channel.InsertHisDataAsync(request)
    End Function
    
    ''' <summary>
    ''' The task result is InsertHisDataResponse1, so unwrap InsertHisDataResponse after awaiting.
    ''' </summary>
    Public Function InsertHisDataAsync(ByVal InsertHisData As ZalviRen.ServiceReference1.InsertHisData) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.InsertHisDataResponse1)
        Dim inValue As ZalviRen.ServiceReference1.InsertHisDataRequest = New ZalviRen.ServiceReference1.InsertHisDataRequest
        inValue.InsertHisData = InsertHisData
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).InsertHisDataAsync(inValue)
    End Function
    
    ''' <summary>
    ''' Explicit implementation for GetAlarmInfoCount that passes the request wrapper straight
    ''' through.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetAlarmInfoCount(ByVal request As ZalviRen.ServiceReference1.GetAlarmInfoCountRequest) As ZalviRen.ServiceReference1.GetAlarmInfoCountResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetAlarmInfoCount
        Return MyBase.Channel.GetAlarmInfoCount(request)
    End Function
    
    ''' <summary>
    ''' Returns the GetAlarmInfoCountResponse body taken from the reply message wrapper.
    ''' </summary>
    Public Function GetAlarmInfoCount(ByVal GetAlarmInfoCount1 As ZalviRen.ServiceReference1.GetAlarmInfoCount) As ZalviRen.ServiceReference1.GetAlarmInfoCountResponse
        Dim inValue As ZalviRen.ServiceReference1.GetAlarmInfoCountRequest = New ZalviRen.ServiceReference1.GetAlarmInfoCountRequest
        inValue.GetAlarmInfoCount = GetAlarmInfoCount1
        ' Dispatches through the interface so the request reaches Channel by way of the explicit
        ' member.
        Dim retVal As ZalviRen.ServiceReference1.GetAlarmInfoCountResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetAlarmInfoCount(inValue)
        Return retVal.GetAlarmInfoCountResponse
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetAlarmInfoCountAsync(ByVal request As ZalviRen.ServiceReference1.GetAlarmInfoCountRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetAlarmInfoCountResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetAlarmInfoCountAsync
        Return MyBase.Channel.GetAlarmInfoCountAsync(request)
    End Function
    
    ''' <summary>
    ''' Async counterpart. The awaited value is the GetAlarmInfoCountResponse1 wrapper, not the
    ''' body.
    ''' </summary>
    Public Function GetAlarmInfoCountAsync(ByVal GetAlarmInfoCount As ZalviRen.ServiceReference1.GetAlarmInfoCount) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetAlarmInfoCountResponse1)
        Dim inValue As ZalviRen.ServiceReference1.GetAlarmInfoCountRequest = New ZalviRen.ServiceReference1.GetAlarmInfoCountRequest
        inValue.GetAlarmInfoCount = GetAlarmInfoCount
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetAlarmInfoCountAsync(inValue)
    End Function
    
    ''' <summary>
    ''' Explicit GetAlarmInfo implementation, hidden from default completion lists by the Advanced
    ''' state.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetAlarmInfo(ByVal request As ZalviRen.ServiceReference1.GetAlarmInfoRequest) As ZalviRen.ServiceReference1.GetAlarmInfoResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetAlarmInfo
        Return MyBase.Channel.GetAlarmInfo(request)
    End Function
    
    ''' <summary>
    ''' Builds a GetAlarmInfoRequest from the body, sends it and returns the GetAlarmInfoResponse
    ''' body.
    ''' </summary>
    Public Function GetAlarmInfo(ByVal GetAlarmInfo1 As ZalviRen.ServiceReference1.GetAlarmInfo) As ZalviRen.ServiceReference1.GetAlarmInfoResponse
        Dim inValue As ZalviRen.ServiceReference1.GetAlarmInfoRequest = New ZalviRen.ServiceReference1.GetAlarmInfoRequest
        inValue.GetAlarmInfo = GetAlarmInfo1
        ' This is the only blocking step, because wrapping before it and unwrapping after it stay
        ' local.
        Dim retVal As ZalviRen.ServiceReference1.GetAlarmInfoResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetAlarmInfo(inValue)
        Return retVal.GetAlarmInfoResponse
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetAlarmInfoAsync(ByVal request As ZalviRen.ServiceReference1.GetAlarmInfoRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetAlarmInfoResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetAlarmInfoAsync
        Return MyBase.Channel.GetAlarmInfoAsync(request)
    End Function
    
    ''' <summary>
    ''' Returns the channel's task directly. Its result is the GetAlarmInfoResponse1 wrapper.
    ''' </summary>
    Public Function GetAlarmInfoAsync(ByVal GetAlarmInfo As ZalviRen.ServiceReference1.GetAlarmInfo) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetAlarmInfoResponse1)
        Dim inValue As ZalviRen.ServiceReference1.GetAlarmInfoRequest = New ZalviRen.ServiceReference1.GetAlarmInfoRequest
        inValue.GetAlarmInfo = GetAlarmInfo
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetAlarmInfoAsync(inValue)
    End Function
    
    ''' <summary>
    ''' Explicit implementation for GetDbMarkupNodeStr that forwards the request message unchanged.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetDbMarkupNodeStr(ByVal request As ZalviRen.ServiceReference1.GetDbMarkupNodeStrRequest) As ZalviRen.ServiceReference1.GetDbMarkupNodeStrResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetDbMarkupNodeStr
        Return MyBase.Channel.GetDbMarkupNodeStr(request)
    End Function
    
    ''' <summary>
    ''' Synchronous form that returns the GetDbMarkupNodeStrResponse body.
    ''' </summary>
    Public Function GetDbMarkupNodeStr(ByVal GetDbMarkupNodeStr1 As ZalviRen.ServiceReference1.GetDbMarkupNodeStr) As ZalviRen.ServiceReference1.GetDbMarkupNodeStrResponse
        Dim inValue As ZalviRen.ServiceReference1.GetDbMarkupNodeStrRequest = New ZalviRen.ServiceReference1.GetDbMarkupNodeStrRequest
        inValue.GetDbMarkupNodeStr = GetDbMarkupNodeStr1
        ' Calling through the interface cast sends the request via the explicit member and
        ' therefore via Channel.
        Dim retVal As ZalviRen.ServiceReference1.GetDbMarkupNodeStrResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetDbMarkupNodeStr(inValue)
        Return retVal.GetDbMarkupNodeStrResponse
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetDbMarkupNodeStrAsync(ByVal request As ZalviRen.ServiceReference1.GetDbMarkupNodeStrRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbMarkupNodeStrResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetDbMarkupNodeStrAsync
        Return MyBase.Channel.GetDbMarkupNodeStrAsync(request)
    End Function
    
    ''' <summary>
    ''' Async form. Read GetDbMarkupNodeStrResponse from the awaited wrapper.
    ''' </summary>
    Public Function GetDbMarkupNodeStrAsync(ByVal GetDbMarkupNodeStr As ZalviRen.ServiceReference1.GetDbMarkupNodeStr) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbMarkupNodeStrResponse1)
        Dim inValue As ZalviRen.ServiceReference1.GetDbMarkupNodeStrRequest = New ZalviRen.ServiceReference1.GetDbMarkupNodeStrRequest
        inValue.GetDbMarkupNodeStr = GetDbMarkupNodeStr
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetDbMarkupNodeStrAsync(inValue)
    End Function
    
    ''' <summary>
    ''' Explicit SetDbTagParDataEx implementation. It is a distinct contract operation with its own
    ''' wrappers, separate from SetDbTagParData.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_SetDbTagParDataEx(ByVal request As ZalviRen.ServiceReference1.SetDbTagParDataExRequest) As ZalviRen.ServiceReference1.SetDbTagParDataExResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.SetDbTagParDataEx
        Return MyBase.Channel.SetDbTagParDataEx(request)
    End Function
    
    ''' <summary>
    ''' Wraps SetDbTagParDataEx1, sends it and returns the SetDbTagParDataExResponse body.
    ''' </summary>
    Public Function SetDbTagParDataEx(ByVal SetDbTagParDataEx1 As ZalviRen.ServiceReference1.SetDbTagParDataEx) As ZalviRen.ServiceReference1.SetDbTagParDataExResponse
        Dim inValue As ZalviRen.ServiceReference1.SetDbTagParDataExRequest = New ZalviRen.ServiceReference1.SetDbTagParDataExRequest
        inValue.SetDbTagParDataEx = SetDbTagParDataEx1
        ' Blocks until the reply arrives, and faults or timeouts propagate from this line.
        Dim retVal As ZalviRen.ServiceReference1.SetDbTagParDataExResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).SetDbTagParDataEx(inValue)
        Return retVal.SetDbTagParDataExResponse
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_SetDbTagParDataExAsync(ByVal request As ZalviRen.ServiceReference1.SetDbTagParDataExRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.SetDbTagParDataExResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.SetDbTagParDataExAsync
        Return MyBase.Channel.SetDbTagParDataExAsync(request)
    End Function
    
    ''' <summary>
    ''' Task-based public form that returns the SetDbTagParDataExResponse1 wrapper task.
    ''' </summary>
    Public Function SetDbTagParDataExAsync(ByVal SetDbTagParDataEx As ZalviRen.ServiceReference1.SetDbTagParDataEx) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.SetDbTagParDataExResponse1)
        Dim inValue As ZalviRen.ServiceReference1.SetDbTagParDataExRequest = New ZalviRen.ServiceReference1.SetDbTagParDataExRequest
        inValue.SetDbTagParDataEx = SetDbTagParDataEx
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).SetDbTagParDataExAsync(inValue)
    End Function
    
    ''' <summary>
    ''' Explicit implementation for GetDbTagParDataEx that passes the request to the channel as
    ''' received.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetDbTagParDataEx(ByVal request As ZalviRen.ServiceReference1.GetDbTagParDataExRequest) As ZalviRen.ServiceReference1.GetDbTagParDataExResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetDbTagParDataEx
        Return MyBase.Channel.GetDbTagParDataEx(request)
    End Function
    
    ''' <summary>
    ''' Synchronous read that returns the GetDbTagParDataExResponse body from the reply wrapper.
    ''' </summary>
    Public Function GetDbTagParDataEx(ByVal GetDbTagParDataEx1 As ZalviRen.ServiceReference1.GetDbTagParDataEx) As ZalviRen.ServiceReference1.GetDbTagParDataExResponse
        Dim inValue As ZalviRen.ServiceReference1.GetDbTagParDataExRequest = New ZalviRen.ServiceReference1.GetDbTagParDataExRequest
        inValue.GetDbTagParDataEx = GetDbTagParDataEx1
        ' The interface cast routes the call to the Advanced-marked member that implements the
        ' contract operation.
        Dim retVal As ZalviRen.ServiceReference1.GetDbTagParDataExResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetDbTagParDataEx(inValue)
        Return retVal.GetDbTagParDataExResponse
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_GetDbTagParDataExAsync(ByVal request As ZalviRen.ServiceReference1.GetDbTagParDataExRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbTagParDataExResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.GetDbTagParDataExAsync
        Return MyBase.Channel.GetDbTagParDataExAsync(request)
    End Function
    
    ''' <summary>
    ''' The awaited result is the GetDbTagParDataExResponse1 wrapper, so unwrap it after awaiting.
    ''' </summary>
    Public Function GetDbTagParDataExAsync(ByVal GetDbTagParDataEx As ZalviRen.ServiceReference1.GetDbTagParDataEx) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbTagParDataExResponse1)
        Dim inValue As ZalviRen.ServiceReference1.GetDbTagParDataExRequest = New ZalviRen.ServiceReference1.GetDbTagParDataExRequest
        inValue.GetDbTagParDataEx = GetDbTagParDataEx
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).GetDbTagParDataExAsync(inValue)
    End Function
    
    ''' <summary>
    ''' Explicit IsDbWorking implementation that forwards the request wrapper straight to Channel.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_IsDbWorking(ByVal request As ZalviRen.ServiceReference1.IsDbWorkingRequest) As ZalviRen.ServiceReference1.IsDbWorkingResponse1 Implements ZalviRen.ServiceReference1.DbCommServicePortType.IsDbWorking
        Return MyBase.Channel.IsDbWorking(request)
    End Function
    
    ''' <summary>
    ''' Returns the IsDbWorkingResponse body. A failed exchange throws instead of producing a reply,
    ''' so callers must handle exceptions as well as reading the body.
    ''' </summary>
    Public Function IsDbWorking(ByVal IsDbWorking1 As ZalviRen.ServiceReference1.IsDbWorking) As ZalviRen.ServiceReference1.IsDbWorkingResponse
        Dim inValue As ZalviRen.ServiceReference1.IsDbWorkingRequest = New ZalviRen.ServiceReference1.IsDbWorkingRequest
        inValue.IsDbWorking = IsDbWorking1
        ' Uses the same channel as every other operation, so a channel that faulted earlier makes
        ' this call throw too.
        Dim retVal As ZalviRen.ServiceReference1.IsDbWorkingResponse1 = CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).IsDbWorking(inValue)
        Return retVal.IsDbWorkingResponse
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ServiceReference1_DbCommServicePortType_IsDbWorkingAsync(ByVal request As ZalviRen.ServiceReference1.IsDbWorkingRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.IsDbWorkingResponse1) Implements ZalviRen.ServiceReference1.DbCommServicePortType.IsDbWorkingAsync
        ' Starts the exchange on the channel and hands back its task without awaiting it.
        Return MyBase.Channel.IsDbWorkingAsync(request)
    End Function
    
    ''' <summary>
    ''' Async form whose result is the IsDbWorkingResponse1 wrapper. Read IsDbWorkingResponse from
    ''' it after awaiting.
    ''' </summary>
    Public Function IsDbWorkingAsync(ByVal IsDbWorking As ZalviRen.ServiceReference1.IsDbWorking) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.IsDbWorkingResponse1)
        Dim inValue As ZalviRen.ServiceReference1.IsDbWorkingRequest = New ZalviRen.ServiceReference1.IsDbWorkingRequest
        inValue.IsDbWorking = IsDbWorking
        Return CType(Me,ZalviRen.ServiceReference1.DbCommServicePortType).IsDbWorkingAsync(inValue)
    End Function
End Class
