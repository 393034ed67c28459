' Defines the SOAP message types a WCF client uses to exchange data with a service in the
' urn:DbComm namespace. Each operation is split into a body class holding its parameters or
' results, and a message-contract wrapper (the …Request and …Response1 classes) holding exactly
' one body. Request bodies carry a ULong hDbCommHandle, plus a node id for GetDbTagInfo, and are
' read by the service to pick which open session the call targets. Response bodies hold nullable
' results paired with a Specified flag that XmlSerializer consults. Every property setter raises
' PropertyChanged, so bound UI can track values as they are filled in.
Option Strict On
Option Explicit On



''' <summary>
''' Unwrapped message contract, so the SOAP body holds the CreateDbCommHandleResponse element
''' directly, with no extra operation-named wrapper element around it.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class CreateDbCommHandleResponse1
    
    ''' <summary>
    ''' Order 0 is the only body member, so it is the whole message body, which is why the wrapper
    ''' has a single field.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:DbComm", Order:=0)>  _
    Public CreateDbCommHandleResponse As ZalviRen.ServiceReference1.CreateDbCommHandleResponse
    
    ''' <summary>
    ''' The parameterless constructor lets WCF create the instance before it fills the field during
    ''' deserialization; the field stays Nothing until then.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Convenience constructor for building a message around an existing body object; it stores the
    ''' reference and copies nothing.
    ''' </summary>
    Public Sub New(ByVal CreateDbCommHandleResponse As ZalviRen.ServiceReference1.CreateDbCommHandleResponse)
        MyBase.New
        Me.CreateDbCommHandleResponse = CreateDbCommHandleResponse
    End Sub
End Class

''' <summary>
''' AnonymousType means the schema defines this element's type inline, so the class maps to the
''' DestoryDbCommHandle element rather than to a named complex type.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class DestoryDbCommHandle
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Backing store for the handle; as a non-nullable ULong it is always serialized, and defaults
    ''' to 0 if never set.
    ''' </summary>
    Private hDbCommHandleField As ULong
    
    ''' <summary>
    ''' Order 0 fixes the element's position in the XML sequence, which the service's schema expects
    ''' to match.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property hDbCommHandle() As ULong
        Get
            Return Me.hDbCommHandleField
        End Get
        Set
            ' The value is stored before the event fires, so handlers reading hDbCommHandle
            ' already see the new value.
            Me.hDbCommHandleField = value
            ' Raised on every assignment, even when the value is unchanged, because the setter
            ' does not compare old and new values.
            Me.RaisePropertyChanged("hDbCommHandle")
        End Set
    End Property
    
    ''' <summary>
    ''' Part of INotifyPropertyChanged, letting data-bound controls refresh when any property of
    ''' this body is set.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, so setters can call this without a
    ''' Nothing check.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Response body for the destroy call; its single result is optional on the wire, hence the
''' nullable value plus Specified flag.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class DestoryDbCommHandleResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Nothing means no value was received or set; with IsNullable it can also mirror an xsi:nil
    ''' element.
    ''' </summary>
    Private pbRetField As System.Nullable(Of Boolean)
    
    ''' <summary>
    ''' XmlSerializer reads this flag to decide whether pbRet is written, and sets it to True when
    ''' the element is present in incoming XML.
    ''' </summary>
    Private pbRetFieldSpecified As Boolean
    
    ''' <summary>
    ''' IsNullable true means a Nothing value with pbRetSpecified True is sent as an element marked
    ''' xsi:nil rather than dropped.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
    Public Property pbRet() As System.Nullable(Of Boolean)
        Get
            Return Me.pbRetField
        End Get
        Set
            ' Setting pbRet does not touch pbRetSpecified; a caller building this object must also
            ' set the flag, or the element is omitted when serialized.
            Me.pbRetField = value
            Me.RaisePropertyChanged("pbRet")
        End Set
    End Property
    
    ''' <summary>
    ''' XmlIgnore keeps the flag itself out of the XML; it only steers whether pbRet appears.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property pbRetSpecified() As Boolean
        Get
            Return Me.pbRetFieldSpecified
        End Get
        Set
            Me.pbRetFieldSpecified = value
            Me.RaisePropertyChanged("pbRetSpecified")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Request wrapper for destroying a handle; WCF places the DestoryDbCommHandle body element
''' directly in the SOAP body.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class DestoryDbCommHandleRequest
    
    ''' <summary>
    ''' If left Nothing, the request body has no handle element, so callers normally set it via the
    ''' constructor below.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:DbComm", Order:=0)>  _
    Public DestoryDbCommHandle As ZalviRen.ServiceReference1.DestoryDbCommHandle
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Example: New DestoryDbCommHandleRequest(New DestoryDbCommHandle With {.hDbCommHandle = h})
    ''' produces a body carrying the single handle value h.
    ''' </summary>
    Public Sub New(ByVal DestoryDbCommHandle As ZalviRen.ServiceReference1.DestoryDbCommHandle)
        MyBase.New
        Me.DestoryDbCommHandle = DestoryDbCommHandle
    End Sub
End Class

''' <summary>
''' Reply wrapper for the destroy call; after deserialization its field holds the
''' DestoryDbCommHandleResponse body with pbRet and its flag.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class DestoryDbCommHandleResponse1
    
    ''' <summary>
    ''' Filled by WCF from the reply's body element; it may be Nothing if the reply body lacks that
    ''' element.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:DbComm", Order:=0)>  _
    Public DestoryDbCommHandleResponse As ZalviRen.ServiceReference1.DestoryDbCommHandleResponse
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal DestoryDbCommHandleResponse As ZalviRen.ServiceReference1.DestoryDbCommHandleResponse)
        MyBase.New
        Me.DestoryDbCommHandleResponse = DestoryDbCommHandleResponse
    End Sub
End Class

''' <summary>
''' Request body for a status query, keyed only by the session handle, with the same shape as the
''' destroy body.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class GetDbCommStatus
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Defaults to 0 when unset, and 0 is still sent because ULong has no Specified flag here.
    ''' </summary>
    Private hDbCommHandleField As ULong
    
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property hDbCommHandle() As ULong
        Get
            Return Me.hDbCommHandleField
        End Get
        Set
            Me.hDbCommHandleField = value
            Me.RaisePropertyChanged("hDbCommHandle")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Response body for the status query, returning a nullable integer status with an accompanying
''' Specified flag.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class GetDbCommStatusResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Holds the returned status; Nothing when the reply had no pnStatus element or it was nil.
    ''' </summary>
    Private pnStatusField As System.Nullable(Of Integer)
    
    Private pnStatusFieldSpecified As Boolean
    
    ''' <summary>
    ''' Same nil handling as pbRet: a Nothing value with the flag set is sent as xsi:nil.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
    Public Property pnStatus() As System.Nullable(Of Integer)
        Get
            Return Me.pnStatusField
        End Get
        Set
            Me.pnStatusField = value
            Me.RaisePropertyChanged("pnStatus")
        End Set
    End Property
    
    ''' <summary>
    ''' When reading a reply, check pnStatusSpecified or pnStatus.HasValue before using the value,
    ''' since Nothing is a legal state.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property pnStatusSpecified() As Boolean
        Get
            Return Me.pnStatusFieldSpecified
        End Get
        Set
            Me.pnStatusFieldSpecified = value
            Me.RaisePropertyChanged("pnStatusSpecified")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Request wrapper for the status query, carrying one GetDbCommStatus body as the unwrapped SOAP
''' body.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetDbCommStatusRequest
    
    ''' <summary>
    ''' The name matches the body element, so the field maps to GetDbCommStatus in urn:DbComm.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:DbComm", Order:=0)>  _
    Public GetDbCommStatus As ZalviRen.ServiceReference1.GetDbCommStatus
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal GetDbCommStatus As ZalviRen.ServiceReference1.GetDbCommStatus)
        MyBase.New
        Me.GetDbCommStatus = GetDbCommStatus
    End Sub
End Class

''' <summary>
''' Reply wrapper for the status query, with the same pattern as DestoryDbCommHandleResponse1.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetDbCommStatusResponse1
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:DbComm", Order:=0)>  _
    Public GetDbCommStatusResponse As ZalviRen.ServiceReference1.GetDbCommStatusResponse
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal GetDbCommStatusResponse As ZalviRen.ServiceReference1.GetDbCommStatusResponse)
        MyBase.New
        Me.GetDbCommStatusResponse = GetDbCommStatusResponse
    End Sub
End Class

''' <summary>
''' Request body asking for the tag count under one handle; only hDbCommHandle is sent.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class GetDbTagCount
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Session key for the tag count query; ULong covers 0 to 18446744073709551615, so no sign
    ''' handling is needed.
    ''' </summary>
    Private hDbCommHandleField As ULong
    
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property hDbCommHandle() As ULong
        Get
            Return Me.hDbCommHandleField
        End Get
        Set
            Me.hDbCommHandleField = value
            Me.RaisePropertyChanged("hDbCommHandle")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Response body for the tag count query; the count is optional and nullable on the wire.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class GetDbTagCountResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' An Integer count, so values above 2147483647 cannot be represented in this field.
    ''' </summary>
    Private pnTagCountField As System.Nullable(Of Integer)
    
    Private pnTagCountFieldSpecified As Boolean
    
    ''' <summary>
    ''' Order 0 as the sole element; a reply without it leaves pnTagCount Nothing and
    ''' pnTagCountSpecified False.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
    Public Property pnTagCount() As System.Nullable(Of Integer)
        Get
            Return Me.pnTagCountField
        End Get
        Set
            Me.pnTagCountField = value
            Me.RaisePropertyChanged("pnTagCount")
        End Set
    End Property
    
    ''' <summary>
    ''' Tells the serializer whether pnTagCount is present; it is set by deserialization but never
    ''' by the pnTagCount setter.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property pnTagCountSpecified() As Boolean
        Get
            Return Me.pnTagCountFieldSpecified
        End Get
        Set
            Me.pnTagCountFieldSpecified = value
            Me.RaisePropertyChanged("pnTagCountSpecified")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Request wrapper for the tag count query, holding one GetDbTagCount body.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetDbTagCountRequest
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:DbComm", Order:=0)>  _
    Public GetDbTagCount As ZalviRen.ServiceReference1.GetDbTagCount
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal GetDbTagCount As ZalviRen.ServiceReference1.GetDbTagCount)
        MyBase.New
        Me.GetDbTagCount = GetDbTagCount
    End Sub
End Class

''' <summary>
''' Reply wrapper for the tag count query, exposing the GetDbTagCountResponse body through its
''' single field.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetDbTagCountResponse1
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:DbComm", Order:=0)>  _
    Public GetDbTagCountResponse As ZalviRen.ServiceReference1.GetDbTagCountResponse
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal GetDbTagCountResponse As ZalviRen.ServiceReference1.GetDbTagCountResponse)
        MyBase.New
        Me.GetDbTagCountResponse = GetDbTagCountResponse
    End Sub
End Class

''' <summary>
''' Request body for tag information, and the only body here with two parameters: the handle, then a
''' node id.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class GetDbTagInfo
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    Private hDbCommHandleField As ULong
    
    ''' <summary>
    ''' Node id as a 16-bit Short, so valid values range from -32768 to 32767; it defaults to 0 if
    ''' unset.
    ''' </summary>
    Private shNodeIdField As Short
    
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property hDbCommHandle() As ULong
        Get
            Return Me.hDbCommHandleField
        End Get
        Set
            Me.hDbCommHandleField = value
            Me.RaisePropertyChanged("hDbCommHandle")
        End Set
    End Property
    
    ''' <summary>
    ''' Order 1 places shNodeId after hDbCommHandle in the XML, matching the element sequence the
    ''' schema expects.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
    Public Property shNodeId() As Short
        Get
            Return Me.shNodeIdField
        End Get
        Set
            Me.shNodeIdField = value
            Me.RaisePropertyChanged("shNodeId")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' Fires with the property name passed by the setter, either "hDbCommHandle" or "shNodeId",
        ' so handlers can tell which field changed.
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
