' These classes define the SOAP message shapes for calls in the urn:DbComm namespace. They cover
' three request/response pairs, GetAlarmInfoCount, GetAlarmInfo and GetDbMarkupNodeStr, plus the
' input body for SetDbTagParDataEx. Each body class is written and read by XmlSerializer, and its
' setters store the value and then raise its own PropertyChanged event. The caller fills a body
' object, passes it into the matching Request wrapper's constructor, and the WCF channel
' serializes that wrapper. The reply body arrives in the single field of the matching Response1
' wrapper. Because the wrappers use IsWrapped false, the body object's element sits directly in
' the SOAP body.
Option Strict On
Option Explicit On



<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Partial Public Class GetAlarmInfoCount
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Holds an unsigned 64-bit value that defaults to 0 until set. It has no Specified companion,
    ''' so it is always serialized, even when it is 0, as the first element (Order 0).
    ''' </summary>
    Private hDbCommHandleField As ULong
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property hDbCommHandle() As ULong
        Get
            ' Returns the stored value as is; the getter does no lookup or validation.
            Return Me.hDbCommHandleField
        End Get
        Set
            ' The value is stored before the event is raised, so a handler that reads
            ' hDbCommHandle sees the new value. The event also fires when the same value is
            ' assigned again.
            Me.hDbCommHandleField = value
            Me.RaisePropertyChanged("hDbCommHandle")
        End Set
    End Property
    
    ''' <summary>
    ''' VB backs this event with a hidden PropertyChangedEvent delegate field, which
    ''' RaisePropertyChanged reads directly.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' The delegate is copied to a local first. If another thread removes the last handler
        ' between the Nothing check and the call, the invocation still uses a non-null delegate.
        Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
        ' With no subscribers the method does nothing, so setting properties on an unobserved
        ' instance costs only the check.
        If (Not (propertyChanged) Is Nothing) Then
            propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Partial Public Class GetAlarmInfoCountResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' A nullable Long. Because the element has IsNullable true, a value of Nothing is written as
    ''' an element marked xsi:nil rather than being dropped.
    ''' </summary>
    Private plCountField As System.Nullable(Of Long)
    
    ''' <summary>
    ''' Backs plCountSpecified, which follows the XmlSerializer naming pattern in which a public
    ''' XSpecified Boolean controls whether member X is emitted. When it is False, plCount is left
    ''' out of the output even if it holds a number.
    ''' </summary>
    Private plCountFieldSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
    Public Property plCount() As System.Nullable(Of Long)
        Get
            ' Returns Nothing when the reply carried a nil element or when no value has been
            ' assigned.
            Return Me.plCountField
        End Get
        Set
            ' Assigning here does not change plCountSpecified; the two flags are set
            ' independently.
            Me.plCountField = value
            Me.RaisePropertyChanged("plCount")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property plCountSpecified() As Boolean
        Get
            ' When deserializing, XmlSerializer sets this flag to True if the plCount element was
            ' present in the reply.
            Return Me.plCountFieldSpecified
        End Get
        Set
            Me.plCountFieldSpecified = value
            ' Raises its own notification under the name plCountSpecified, separately from
            ' plCount.
            Me.RaisePropertyChanged("plCountSpecified")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Same pattern as the other body classes, with a local delegate copy so the Nothing check and
    ''' the call see one reference.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
        If (Not (propertyChanged) Is Nothing) Then
            propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

<System.ServiceModel.MessageContractAttribute(IsWrapped:=false),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Partial Public Class GetAlarmInfoCountRequest
    
    ''' <summary>
    ''' Since IsWrapped is false, this field's element becomes the whole message body, in the
    ''' urn:DbComm namespace.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetAlarmInfoCount As GetAlarmInfoCount
    
    ''' <summary>
    ''' WCF calls this parameterless constructor when it builds the message on the other side,
    ''' leaving the body field as Nothing until it is filled.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Stores the reference passed in. Later changes to that body object before sending are what
    ''' get serialized.
    ''' </summary>
    Public Sub New(ByVal GetAlarmInfoCount As GetAlarmInfoCount)
        MyBase.New
        Me.GetAlarmInfoCount = GetAlarmInfoCount
    End Sub
End Class

<System.ServiceModel.MessageContractAttribute(IsWrapped:=false),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Partial Public Class GetAlarmInfoCountResponse1
    
    ''' <summary>
    ''' Receives the deserialized reply body; the caller reads plCount from here.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetAlarmInfoCountResponse As GetAlarmInfoCountResponse
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Stores the given response body by reference, with no checks.
    ''' </summary>
    Public Sub New(ByVal GetAlarmInfoCountResponse As GetAlarmInfoCountResponse)
        MyBase.New
        Me.GetAlarmInfoCountResponse = GetAlarmInfoCountResponse
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Partial Public Class GetAlarmInfo
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Serialized first (Order 0), ahead of lBeginPos and lMaxCount.
    ''' </summary>
    Private hDbCommHandleField As ULong
    
    ''' <summary>
    ''' Written as the second element. No range check is made here, so zero or negative values reach
    ''' the service unchanged.
    ''' </summary>
    Private lBeginPosField As Long
    
    ''' <summary>
    ''' Written as the third element, with the same lack of bounds checks as lBeginPos.
    ''' </summary>
    Private lMaxCountField As Long
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property hDbCommHandle() As ULong
        Get
            Return Me.hDbCommHandleField
        End Get
        Set
            Me.hDbCommHandleField = value
            ' Every setter in this class follows the same store-then-notify order.
            Me.RaisePropertyChanged("hDbCommHandle")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
    Public Property lBeginPos() As Long
        Get
            Return Me.lBeginPosField
        End Get
        Set
            Me.lBeginPosField = value
            ' Notifies under the literal name lBeginPos. If the property is renamed without
            ' updating this string, bindings stop updating.
            Me.RaisePropertyChanged("lBeginPos")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
    Public Property lMaxCount() As Long
        Get
            Return Me.lMaxCountField
        End Get
        Set
            Me.lMaxCountField = value
            ' The string argument must match the property name exactly for bindings to react.
            Me.RaisePropertyChanged("lMaxCount")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
        If (Not (propertyChanged) Is Nothing) Then
            ' The sender is Me, so handlers shared across instances can tell which request
            ' changed.
            propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Partial Public Class GetAlarmInfoResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Holds the alarminfo records from the reply, or Nothing if the alarminfoarray element was
    ''' absent.
    ''' </summary>
    Private alarminfoarrayField() As alarminfo
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(Order:=0),  _
     System.Xml.Serialization.XmlArrayItemAttribute("item", IsNullable:=false)>  _
    Public Property alarminfoarray() As alarminfo()
        Get
            Return Me.alarminfoarrayField
        End Get
        Set
            ' Only replacing the whole array raises the event; changing elements of the existing
            ' array in place raises nothing.
            Me.alarminfoarrayField = value
            Me.RaisePropertyChanged("alarminfoarray")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
        If (Not (propertyChanged) Is Nothing) Then
            propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

<System.ServiceModel.MessageContractAttribute(IsWrapped:=false),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Partial Public Class GetAlarmInfoRequest
    
    ''' <summary>
    ''' The GetAlarmInfo body goes straight into the SOAP body with no wrapper element.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetAlarmInfo As GetAlarmInfo
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Keeps the caller's GetAlarmInfo instance by reference.
    ''' </summary>
    Public Sub New(ByVal GetAlarmInfo As GetAlarmInfo)
        MyBase.New
        Me.GetAlarmInfo = GetAlarmInfo
    End Sub
End Class

<System.ServiceModel.MessageContractAttribute(IsWrapped:=false),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Partial Public Class GetAlarmInfoResponse1
    
    ''' <summary>
    ''' The caller reads alarminfoarray from this field after the reply is deserialized.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetAlarmInfoResponse As GetAlarmInfoResponse
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Stores the response body by reference.
    ''' </summary>
    Public Sub New(ByVal GetAlarmInfoResponse As GetAlarmInfoResponse)
        MyBase.New
        Me.GetAlarmInfoResponse = GetAlarmInfoResponse
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Partial Public Class GetDbMarkupNodeStr
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' The only input for this call; it is serialized as the sole child element.
    ''' </summary>
    Private hDbCommHandleField As ULong
    
    '''<remarks/>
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
        Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
        If (Not (propertyChanged) Is Nothing) Then
            propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Partial Public Class GetDbMarkupNodeStrResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Nothing is written as an xsi:nil element because of IsNullable true, while an empty string
    ''' is written as an empty element. The two forms stay distinct after a round trip.
    ''' </summary>
    Private ppNodeXmlField As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
    Public Property ppNodeXml() As String
        Get
            Return Me.ppNodeXmlField
        End Get
        Set
            Me.ppNodeXmlField = value
            ' Notification fires on every assignment, including one that sets Nothing.
            Me.RaisePropertyChanged("ppNodeXml")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
        If (Not (propertyChanged) Is Nothing) Then
            propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

<System.ServiceModel.MessageContractAttribute(IsWrapped:=false),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Partial Public Class GetDbMarkupNodeStrRequest
    
    ''' <summary>
    ''' This field's element forms the entire message body in urn:DbComm.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetDbMarkupNodeStr As GetDbMarkupNodeStr
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Stores the given body by reference without validation.
    ''' </summary>
    Public Sub New(ByVal GetDbMarkupNodeStr As GetDbMarkupNodeStr)
        MyBase.New
        Me.GetDbMarkupNodeStr = GetDbMarkupNodeStr
    End Sub
End Class

<System.ServiceModel.MessageContractAttribute(IsWrapped:=false),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Partial Public Class GetDbMarkupNodeStrResponse1
    
    ''' <summary>
    ''' Receives the reply body that carries ppNodeXml.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetDbMarkupNodeStrResponse As GetDbMarkupNodeStrResponse
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Stores the response body by reference.
    ''' </summary>
    Public Sub New(ByVal GetDbMarkupNodeStrResponse As GetDbMarkupNodeStrResponse)
        MyBase.New
        Me.GetDbMarkupNodeStrResponse = GetDbMarkupNodeStrResponse
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Partial Public Class SetDbTagParDataEx
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Serialized first, ahead of the parameter array.
    ''' </summary>
    Private hDbCommHandleField As ULong
    
    ''' <summary>
    ''' Holds the tagpardataex entries sent with the call, or Nothing.
    ''' </summary>
    Private tagpardataarrayexField() As tagpardataex
    
    '''<remarks/>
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
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true, Order:=1),  _
     System.Xml.Serialization.XmlArrayItemAttribute("item", IsNullable:=false)>  _
    Public Property tagpardataarrayex() As tagpardataex()
        Get
            Return Me.tagpardataarrayexField
        End Get
        Set
            ' Replacing the array notifies listeners; editing entries of the current array does
            ' not.
            Me.tagpardataarrayexField = value
            Me.RaisePropertyChanged("tagpardataarrayex")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Each body class declares its own copy of this helper, so a change to the notification logic
    ''' has to be repeated in every class.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
        If (Not (propertyChanged) Is Nothing) Then
            propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
