
''' <summary>
''' Declares the client-side WCF service contract for a SOAP endpoint, together with an enum of
''' value kinds used in its messages. WCF builds a channel or generated client from this interface.
''' Each operation takes one request message object and returns one response message object,
''' serialized with XmlSerializer. Every operation is offered twice: once as a blocking call and
''' once as a Task-returning call. The interface holds no state and imposes no order on calls.
''' Endpoint configuration must name the contract as ServiceReference1.DbCommServicePortType, not by
''' its CLR name.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ServiceModel.ServiceContractAttribute(Namespace:="http://localhost/DbComm.wsdl", ConfigurationName:="ServiceReference1.DbCommServicePortType")>  _
Public Interface DbCommServicePortType
    
    ''' <summary>
    ''' Action="" makes the client send an empty SOAP action. ReplyAction="*" lets it accept a reply
    ''' carrying any action value, so replies are never rejected for an action mismatch.
    ''' SupportFaults:=true has SOAP faults read through XmlSerializer as well; a fault reaches the
    ''' caller as a FaultException thrown from the call.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function GetServiceVer(ByVal request As ZalviRen.ServiceReference1.GetServiceVerRequest) As ZalviRen.ServiceReference1.GetServiceVerResponse1
    
    ''' <summary>
    ''' WCF pairs this Task form with GetServiceVer by name, dropping the Async suffix, so both
    ''' describe one operation. That is why the XmlSerializerFormat attribute appears only on the
    ''' synchronous method yet governs both.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function GetServiceVerAsync(ByVal request As ZalviRen.ServiceReference1.GetServiceVerRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetServiceVerResponse1)
    
    ''' <summary>
    ''' A synchronous method and its Async partner must be renamed together. WCF matches them only
    ''' by name, and if one is renamed alone the two are no longer described as a single operation.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function CreateDbCommHandle(ByVal request As ZalviRen.ServiceReference1.CreateDbCommHandleRequest) As ZalviRen.ServiceReference1.CreateDbCommHandleResponse1
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function CreateDbCommHandleAsync(ByVal request As ZalviRen.ServiceReference1.CreateDbCommHandleRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.CreateDbCommHandleResponse1)
    
    ''' <summary>
    ''' DestoryDbCommHandle is used with the spelling it has. The operation name is taken from the
    ''' method name, so the spelling is part of the contract rather than a label that can be changed
    ''' freely.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function DestoryDbCommHandle(ByVal request As ZalviRen.ServiceReference1.DestoryDbCommHandleRequest) As ZalviRen.ServiceReference1.DestoryDbCommHandleResponse1
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function DestoryDbCommHandleAsync(ByVal request As ZalviRen.ServiceReference1.DestoryDbCommHandleRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.DestoryDbCommHandleResponse1)
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function GetDbCommStatus(ByVal request As ZalviRen.ServiceReference1.GetDbCommStatusRequest) As ZalviRen.ServiceReference1.GetDbCommStatusResponse1
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function GetDbCommStatusAsync(ByVal request As ZalviRen.ServiceReference1.GetDbCommStatusRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbCommStatusResponse1)
    
    ''' <summary>
    ''' Like every operation here, this is a single request-reply exchange. The blocking form holds
    ''' the calling thread until the response is deserialized or the call fails.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function GetDbTagCount(ByVal request As ZalviRen.ServiceReference1.GetDbTagCountRequest) As ZalviRen.ServiceReference1.GetDbTagCountResponse1
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function GetDbTagCountAsync(ByVal request As ZalviRen.ServiceReference1.GetDbTagCountRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbTagCountResponse1)
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function GetDbTagInfo(ByVal request As ZalviRen.ServiceReference1.GetDbTagInfoRequest) As ZalviRen.ServiceReference1.GetDbTagInfoResponse1
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function GetDbTagInfoAsync(ByVal request As ZalviRen.ServiceReference1.GetDbTagInfoRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbTagInfoResponse1)
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function GetDbNodeTagInfo(ByVal request As ZalviRen.ServiceReference1.GetDbNodeTagInfoRequest) As ZalviRen.ServiceReference1.GetDbNodeTagInfoResponse1
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function GetDbNodeTagInfoAsync(ByVal request As ZalviRen.ServiceReference1.GetDbNodeTagInfoRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbNodeTagInfoResponse1)
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function GetDbNodeInfo(ByVal request As ZalviRen.ServiceReference1.GetDbNodeInfoRequest) As ZalviRen.ServiceReference1.GetDbNodeInfoResponse1
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function GetDbNodeInfoAsync(ByVal request As ZalviRen.ServiceReference1.GetDbNodeInfoRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbNodeInfoResponse1)
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function GetAllDbTagType(ByVal request As ZalviRen.ServiceReference1.GetAllDbTagTypeRequest) As ZalviRen.ServiceReference1.GetAllDbTagTypeResponse1
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function GetAllDbTagTypeAsync(ByVal request As ZalviRen.ServiceReference1.GetAllDbTagTypeRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetAllDbTagTypeResponse1)
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function GetDbTagTypePar(ByVal request As ZalviRen.ServiceReference1.GetDbTagTypeParRequest) As ZalviRen.ServiceReference1.GetDbTagTypeParResponse1
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function GetDbTagTypeParAsync(ByVal request As ZalviRen.ServiceReference1.GetDbTagTypeParRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbTagTypeParResponse1)
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function GetDbTagParNo(ByVal request As ZalviRen.ServiceReference1.GetDbTagParNoRequest) As ZalviRen.ServiceReference1.GetDbTagParNoResponse1
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function GetDbTagParNoAsync(ByVal request As ZalviRen.ServiceReference1.GetDbTagParNoRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbTagParNoResponse1)
    
    ''' <summary>
    ''' Reading a value here and writing it back with SetDbTagParData takes two separate round
    ''' trips. Nothing in this contract groups them into one atomic step.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function GetDbTagParData(ByVal request As ZalviRen.ServiceReference1.GetDbTagParDataRequest) As ZalviRen.ServiceReference1.GetDbTagParDataResponse1
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function GetDbTagParDataAsync(ByVal request As ZalviRen.ServiceReference1.GetDbTagParDataRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbTagParDataResponse1)
    
    ''' <summary>
    ''' SetDbTagParData follows the same synchronous pattern. The response type still has to be
    ''' deserialized even when the caller only needs to know that the write went through.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function SetDbTagParData(ByVal request As ZalviRen.ServiceReference1.SetDbTagParDataRequest) As ZalviRen.ServiceReference1.SetDbTagParDataResponse1
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function SetDbTagParDataAsync(ByVal request As ZalviRen.ServiceReference1.SetDbTagParDataRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.SetDbTagParDataResponse1)
    
    ''' <summary>
    ''' GetHisData, GetHisDataRaw and InsertHisData are three distinct operations, each with its own
    ''' request and response types. Choosing one over another is done by calling it, not by setting
    ''' a flag on a shared request.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function GetHisData(ByVal request As ZalviRen.ServiceReference1.GetHisDataRequest) As ZalviRen.ServiceReference1.GetHisDataResponse1
    
    ''' <summary>
    ''' With the Task forms, failures of the exchange are raised when the returned Task is awaited
    ''' or its result is read, not when the method returns.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function GetHisDataAsync(ByVal request As ZalviRen.ServiceReference1.GetHisDataRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetHisDataResponse1)
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function GetHisDataRaw(ByVal request As ZalviRen.ServiceReference1.GetHisDataRawRequest) As ZalviRen.ServiceReference1.GetHisDataRawResponse1
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function GetHisDataRawAsync(ByVal request As ZalviRen.ServiceReference1.GetHisDataRawRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetHisDataRawResponse1)
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function InsertHisData(ByVal request As ZalviRen.ServiceReference1.InsertHisDataRequest) As ZalviRen.ServiceReference1.InsertHisDataResponse1
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function InsertHisDataAsync(ByVal request As ZalviRen.ServiceReference1.InsertHisDataRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.InsertHisDataResponse1)
    
    ''' <summary>
    ''' GetAlarmInfoCount and GetAlarmInfo are separate round trips. This contract does not tie the
    ''' count from one call to the items returned by the next.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function GetAlarmInfoCount(ByVal request As ZalviRen.ServiceReference1.GetAlarmInfoCountRequest) As ZalviRen.ServiceReference1.GetAlarmInfoCountResponse1
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function GetAlarmInfoCountAsync(ByVal request As ZalviRen.ServiceReference1.GetAlarmInfoCountRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetAlarmInfoCountResponse1)
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function GetAlarmInfo(ByVal request As ZalviRen.ServiceReference1.GetAlarmInfoRequest) As ZalviRen.ServiceReference1.GetAlarmInfoResponse1
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function GetAlarmInfoAsync(ByVal request As ZalviRen.ServiceReference1.GetAlarmInfoRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetAlarmInfoResponse1)
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function GetDbMarkupNodeStr(ByVal request As ZalviRen.ServiceReference1.GetDbMarkupNodeStrRequest) As ZalviRen.ServiceReference1.GetDbMarkupNodeStrResponse1
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function GetDbMarkupNodeStrAsync(ByVal request As ZalviRen.ServiceReference1.GetDbMarkupNodeStrRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbMarkupNodeStrResponse1)
    
    ''' <summary>
    ''' The Ex operations have their own request and response types, apart from SetDbTagParData and
    ''' GetDbTagParData. Switching a caller between the two forms means building a different request
    ''' object, not just calling another method.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function SetDbTagParDataEx(ByVal request As ZalviRen.ServiceReference1.SetDbTagParDataExRequest) As ZalviRen.ServiceReference1.SetDbTagParDataExResponse1
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function SetDbTagParDataExAsync(ByVal request As ZalviRen.ServiceReference1.SetDbTagParDataExRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.SetDbTagParDataExResponse1)
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function GetDbTagParDataEx(ByVal request As ZalviRen.ServiceReference1.GetDbTagParDataExRequest) As ZalviRen.ServiceReference1.GetDbTagParDataExResponse1
    
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function GetDbTagParDataExAsync(ByVal request As ZalviRen.ServiceReference1.GetDbTagParDataExRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.GetDbTagParDataExResponse1)
    
    ''' <summary>
    ''' If the endpoint cannot be reached or returns a fault, this call throws instead of returning
    ''' a response. A caller using it to check availability has to handle both the response and the
    ''' exception.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function IsDbWorking(ByVal request As ZalviRen.ServiceReference1.IsDbWorkingRequest) As ZalviRen.ServiceReference1.IsDbWorkingResponse1
    
    ''' <summary>
    ''' As with the other Task forms, awaiting this Task is where a communication failure or fault
    ''' appears.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")>  _
    Function IsDbWorkingAsync(ByVal request As ZalviRen.ServiceReference1.IsDbWorkingRequest) As System.Threading.Tasks.Task(Of ZalviRen.ServiceReference1.IsDbWorkingResponse1)
    
End Interface


''' <summary>
''' XmlSerializer writes and reads these members using their XmlEnum strings in the urn:DbComm
''' namespace, not their numeric values. If an incoming string is not one of the four listed,
''' deserialization of the whole message fails.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:DbComm")>  _
Public Enum valtype
    
    ''' <summary>
    ''' valnone has the value 0, which is also the default for any valtype field never assigned.
    ''' Such a field is therefore sent as val-none.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("val-none")>  _
    valnone = 0
    
    ''' <summary>
    ''' Example: vallong is 1 in code but travels as the text val-long. CInt on it gives 1, a number
    ''' that never appears on the wire.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("val-long")>  _
    vallong = 1
    
    ''' <summary>
    ''' valdouble is 2 in code and travels as val-double. A comparison in code uses the number,
    ''' while the message carries only the string.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("val-double")>  _
    valdouble = 2
    
    ''' <summary>
    ''' A new member needs its own XmlEnum string that the service also accepts. Renumbering members
    ''' leaves the wire format unchanged but changes any integer values stored or compared in code.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("val-string")>  _
    valstring = 3
End Enum
