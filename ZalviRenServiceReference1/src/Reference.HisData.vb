' Defines the SOAP message shapes for setting tag parameter data, reading historical data in
' processed and raw form, and inserting historical data, all in the urn:DbComm namespace. Each
' operation has XML-serializable body classes for its request and its response. Each also has a
' pair of message contracts, named …Request and …Response1, whose IsWrapped:=false puts exactly
' one body object directly into the SOAP body. A caller fills a body object, wraps it in the
' Request class and receives a Response1 whose single field holds the reply body. The Order values
' fix the element sequence on the wire. Every property setter in the body classes stores the value
' and then raises PropertyChanged with the property's name, without validating the value.
Option Strict On
Option Explicit On



<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Partial Public Class SetDbTagParDataResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Holds the reply flag. Because the element is declared IsNullable:=true, a nil element on the
    ''' wire maps to Nothing here rather than to False.
    ''' </summary>
    Private pbRetField As System.Nullable(Of Boolean)
    
    ''' <summary>
    ''' Companion to pbRetField that follows the XmlSerializer "Specified" convention for a property
    ''' named pbRet. The serializer reads this flag to decide whether to write the element, and sets
    ''' it when the element is present in incoming XML.
    ''' </summary>
    Private pbRetFieldSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
    Public Property pbRet() As System.Nullable(Of Boolean)
        Get
            ' Can return Nothing, so a caller should test HasValue before using Value, or that
            ' read will throw.
            Return Me.pbRetField
        End Get
        Set
            Me.pbRetField = value
            ' The event is raised after the assignment, so handlers see the new value. It fires
            ' even when the new value equals the old one.
            Me.RaisePropertyChanged("pbRet")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property pbRetSpecified() As Boolean
        Get
            ' XmlIgnore keeps this flag off the wire. It only steers whether pbRet is serialized.
            Return Me.pbRetFieldSpecified
        End Get
        Set
            Me.pbRetFieldSpecified = value
            ' Setting this flag alone leaves pbRet unchanged, so the two can disagree, for example
            ' Specified True while pbRet is Nothing.
            Me.RaisePropertyChanged("pbRetSpecified")
        End Set
    End Property
    
    ''' <summary>
    ''' Has no handlers until someone subscribes. Visual Basic's RaiseEvent does nothing in that
    ''' case, so setters work without subscribers.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' Handlers run synchronously inside the property setter. An exception thrown by a handler
        ' escapes from the setter after the backing field has already been changed.
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Partial Public Class SetDbTagParDataRequest
    
    '''<remarks/>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public SetDbTagParData As SetDbTagParData
    
    ''' <summary>
    ''' A parameterless constructor lets the message contract be created before deserialization
    ''' fills it. Until then SetDbTagParData is Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal SetDbTagParData As SetDbTagParData)
        MyBase.New
        ' Stores the reference passed in, so later changes to that body object are what gets sent.
        Me.SetDbTagParData = SetDbTagParData
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Partial Public Class SetDbTagParDataResponse1
    
    '''<remarks/>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public SetDbTagParDataResponse As SetDbTagParDataResponse
    
    ''' <summary>
    ''' Deserialization of a reply starts from this constructor, then assigns
    ''' SetDbTagParDataResponse from the message body.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal SetDbTagParDataResponse As SetDbTagParDataResponse)
        MyBase.New
        ' Keeps the caller's reply object as is, so callers reach pbRet through this field.
        Me.SetDbTagParDataResponse = SetDbTagParDataResponse
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Partial Public Class GetHisData
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Written first and, being a non-nullable ULong, always emitted. If the caller never sets it,
    ''' the value sent is 0.
    ''' </summary>
    Private hDbCommHandleField As ULong
    
    ''' <summary>
    ''' Second element. The attribute does not mark it nullable, so a Nothing value is left out of
    ''' the XML rather than sent as nil.
    ''' </summary>
    Private hisdatareqField As hisdatareq
    
    ''' <summary>
    ''' Third element. IsNullable:=true means a Nothing array is sent as a nil element, while an
    ''' empty array is sent as an element with no item children.
    ''' </summary>
    Private tagparidarrayField() As tagparid
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property hDbCommHandle() As ULong
        Get
            Return Me.hDbCommHandleField
        End Get
        Set
            Me.hDbCommHandleField = value
            ' Raised after the store, like the other setters, so bound consumers read the new
            ' value.
            Me.RaisePropertyChanged("hDbCommHandle")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
    Public Property hisdatareq() As hisdatareq
        Get
            Return Me.hisdatareqField
        End Get
        Set
            Me.hisdatareqField = value
            Me.RaisePropertyChanged("hisdatareq")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true, Order:=2),  _
     System.Xml.Serialization.XmlArrayItemAttribute("item", IsNullable:=false)>  _
    Public Property tagparidarray() As tagparid()
        Get
            ' Returns the stored array itself. Changing its elements in place does not raise
            ' PropertyChanged; only assigning a new array does.
            Return Me.tagparidarrayField
        End Get
        Set
            Me.tagparidarrayField = value
            ' Fires for any assignment, including Nothing.
            Me.RaisePropertyChanged("tagparidarray")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Partial Public Class GetHisDataResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Receives the values of the reply's hisdataarray element, each as an "item" child. If the
    ''' element is absent, this stays Nothing, so check it before indexing or taking Length.
    ''' </summary>
    Private hisdataarrayField() As Double
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(Order:=0),  _
     System.Xml.Serialization.XmlArrayItemAttribute("item", IsNullable:=false)>  _
    Public Property hisdataarray() As Double()
        Get
            ' Returns the array exactly as it was deserialized, without copying it or checking its
            ' length.
            Return Me.hisdataarrayField
        End Get
        Set
            Me.hisdataarrayField = value
            Me.RaisePropertyChanged("hisdataarray")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Partial Public Class GetHisDataRequest
    
    '''<remarks/>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetHisData As GetHisData
    
    ''' <summary>
    ''' Leaves GetHisData as Nothing until it is assigned, or until the other constructor is used.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal GetHisData As GetHisData)
        MyBase.New
        ' Stores the body by reference; the request serializes whatever state that object has when
        ' the call is sent.
        Me.GetHisData = GetHisData
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Partial Public Class GetHisDataResponse1
    
    '''<remarks/>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetHisDataResponse As GetHisDataResponse
    
    ''' <summary>
    ''' Used when building the reply from the message; GetHisDataResponse is filled in afterwards.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal GetHisDataResponse As GetHisDataResponse)
        MyBase.New
        ' Callers reach the double array through this field, so a reply without a body leaves it
        ' Nothing.
        Me.GetHisDataResponse = GetHisDataResponse
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Partial Public Class GetHisDataRaw
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Same role and default as in GetHisData: always written first, and 0 if never set.
    ''' </summary>
    Private hDbCommHandleField As ULong
    
    ''' <summary>
    ''' Second and last element of this body. A Nothing value is omitted from the XML.
    ''' </summary>
    Private reqField As hisdatarawreq
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property hDbCommHandle() As ULong
        Get
            Return Me.hDbCommHandleField
        End Get
        Set
            Me.hDbCommHandleField = value
            ' Raised after the field is set, so handlers read the new value.
            Me.RaisePropertyChanged("hDbCommHandle")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
    Public Property req() As hisdatarawreq
        Get
            Return Me.reqField
        End Get
        Set
            Me.reqField = value
            ' Fires for every assignment, whether or not the value changed.
            Me.RaisePropertyChanged("req")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Partial Public Class GetHisDataRawResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Holds the raw reply entries in order. A missing element leaves it Nothing, and an empty
    ''' element yields an empty array.
    ''' </summary>
    Private hisdataarrayField() As hisdataraw
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(Order:=0),  _
     System.Xml.Serialization.XmlArrayItemAttribute("item", IsNullable:=false)>  _
    Public Property hisdataarray() As hisdataraw()
        Get
            ' Returns the array itself, so in-place edits bypass change notification.
            Return Me.hisdataarrayField
        End Get
        Set
            Me.hisdataarrayField = value
            Me.RaisePropertyChanged("hisdataarray")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Partial Public Class GetHisDataRawRequest
    
    '''<remarks/>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetHisDataRaw As GetHisDataRaw
    
    ''' <summary>
    ''' Parameterless form used when creating the message before its body is known.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal GetHisDataRaw As GetHisDataRaw)
        MyBase.New
        ' Keeps a reference to the caller's body rather than a copy.
        Me.GetHisDataRaw = GetHisDataRaw
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Partial Public Class GetHisDataRawResponse1
    
    '''<remarks/>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetHisDataRawResponse As GetHisDataRawResponse
    
    ''' <summary>
    ''' Deserialization starts here and then fills GetHisDataRawResponse.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal GetHisDataRawResponse As GetHisDataRawResponse)
        MyBase.New
        ' Callers reach hisdataarray through this field after the call returns.
        Me.GetHisDataRawResponse = GetHisDataRawResponse
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Partial Public Class InsertHisData
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' First element of the insert body. It is always written and is 0 if never set.
    ''' </summary>
    Private hDbCommHandleField As ULong
    
    ''' <summary>
    ''' Second element, a signed 64-bit value that is always written. Its default is 0.
    ''' </summary>
    Private lTagIdField As Long
    
    ''' <summary>
    ''' Third element, a 16-bit Short. Option Strict On forbids assigning an Integer here
    ''' implicitly, and CShort throws OverflowException for values outside -32768 to 32767.
    ''' </summary>
    Private shParIdField As Short
    
    ''' <summary>
    ''' Fourth element. A Nothing array is sent as nil because of IsNullable:=true, and each entry
    ''' becomes an "item" child.
    ''' </summary>
    Private hisdataarrayField() As hisdatainsert
    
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
    <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
    Public Property lTagId() As Long
        Get
            Return Me.lTagIdField
        End Get
        Set
            Me.lTagIdField = value
            ' Raised after storing the 64-bit value, so handlers can read it back through lTagId.
            Me.RaisePropertyChanged("lTagId")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
    Public Property shParId() As Short
        Get
            Return Me.shParIdField
        End Get
        Set
            Me.shParIdField = value
            Me.RaisePropertyChanged("shParId")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true, Order:=3),  _
     System.Xml.Serialization.XmlArrayItemAttribute("item", IsNullable:=false)>  _
    Public Property hisdataarray() As hisdatainsert()
        Get
            ' Returns the stored array itself; replacing entries in place raises no event.
            Return Me.hisdataarrayField
        End Get
        Set
            Me.hisdataarrayField = value
            ' Fires on each assignment, including one to Nothing, which then serializes as nil.
            Me.RaisePropertyChanged("hisdataarray")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Partial Public Class InsertHisDataResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Insert reply flag. A nil element maps to Nothing, so True, False and Nothing are three
    ''' distinct outcomes.
    ''' </summary>
    Private pbRetField As System.Nullable(Of Boolean)
    
    ''' <summary>
    ''' Follows the same "Specified" convention as in SetDbTagParDataResponse, deciding whether
    ''' pbRet is written and recording whether it was read.
    ''' </summary>
    Private pbRetFieldSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
    Public Property pbRet() As System.Nullable(Of Boolean)
        Get
            ' Callers should check HasValue before Value to avoid an exception when the reply
            ' carried nil.
            Return Me.pbRetField
        End Get
        Set
            Me.pbRetField = value
            Me.RaisePropertyChanged("pbRet")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property pbRetSpecified() As Boolean
        Get
            Return Me.pbRetFieldSpecified
        End Get
        Set
            Me.pbRetFieldSpecified = value
            ' Changing this flag does not touch pbRet, so each must be set on its own.
            Me.RaisePropertyChanged("pbRetSpecified")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Partial Public Class InsertHisDataRequest
    
    '''<remarks/>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public InsertHisData As InsertHisData
    
    ''' <summary>
    ''' Empty form used before a body is known; InsertHisData stays Nothing until assigned.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal InsertHisData As InsertHisData)
        MyBase.New
        ' Holds the reference passed in, so the tag, parameter and array it carries are sent as
        ' they are at call time.
        Me.InsertHisData = InsertHisData
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Partial Public Class InsertHisDataResponse1
    
    '''<remarks/>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public InsertHisDataResponse As InsertHisDataResponse
    
    ''' <summary>
    ''' Deserialization creates the reply with this constructor and then assigns
    ''' InsertHisDataResponse.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal InsertHisDataResponse As InsertHisDataResponse)
        MyBase.New
        ' The nullable pbRet result is read through this field once the reply arrives.
        Me.InsertHisDataResponse = InsertHisDataResponse
    End Sub
End Class
