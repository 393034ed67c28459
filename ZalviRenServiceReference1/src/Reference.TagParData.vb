' Defines the XML message shapes a client uses to call a SOAP service in the urn:DbComm namespace:
' three query operations (tag type, tag number, tag data) and one body for setting tag data. A
' caller fills a body class, such as GetDbTagTypePar, and wraps it in the matching Request class.
' The service reply arrives as a Response1 class that holds a Response body, whose single array
' carries the results. Every body class stores its values in private fields and raises
' PropertyChanged on each property assignment, so bound UI or other observers see edits. The
' XmlElement and XmlArray Order values fix the element sequence on the wire.
Option Strict On
Option Explicit On


'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class GetDbTagTypePar
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Each request body in this file (GetDbTagTypePar, GetDbTagParNo, GetDbTagParData,
    ''' SetDbTagParData) carries this ULong first, at Order 0, ahead of its operation-specific data.
    ''' </summary>
    Private hDbCommHandleField As ULong

    ''' <summary>
    ''' Short limits the tag type to -32768..32767; the serializer writes it as an xs:short element
    ''' after hDbCommHandle.
    ''' </summary>
    Private shTagTypeField As Short

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property hDbCommHandle() As ULong
        Get
            Return Me.hDbCommHandleField
        End Get
        Set
            ' There is no equality check before storing, so assigning the value the field already
            ' holds still raises PropertyChanged.
            Me.hDbCommHandleField = value
            Me.RaisePropertyChanged("hDbCommHandle")
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
    Public Property shTagType() As Short
        Get
            Return Me.shTagTypeField
        End Get
        Set
            ' Like every setter in this file, this stores first and notifies second, so handlers
            ' that read shTagType during the event see the new value.
            Me.shTagTypeField = value
            Me.RaisePropertyChanged("shTagType")
        End Set
    End Property

    ''' <summary>
    ''' Declaring the event gives VB a hidden PropertyChangedEvent field holding the combined
    ''' handler list, which RaisePropertyChanged reads directly.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' The string passed here must match the property name exactly, because binding observers
    ''' filter notifications by that name.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' Copying the delegate into a local before testing it means that a handler removed on
        ' another thread between the test and the call cannot turn the call into a
        ' NullReferenceException.
        Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
        ' With no subscribers the delegate is Nothing, and the notification is silently skipped.
        If (Not (propertyChanged) Is Nothing) Then
            propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class GetDbTagTypeParResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' This field stays Nothing until a reply is deserialized into it or a caller assigns it, so
    ''' readers must check for Nothing before indexing.
    ''' </summary>
    Private tagtypepararrayField() As tagtypepar

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(Order:=0),  _
     System.Xml.Serialization.XmlArrayItemAttribute("item", IsNullable:=false)>  _
    Public Property tagtypepararray() As tagtypepar()
        Get
            Return Me.tagtypepararrayField
        End Get
        Set
            ' Replacing the whole array raises a notification. Changing one element of the
            ' existing array does not, because no setter runs.
            Me.tagtypepararrayField = value
            Me.RaisePropertyChanged("tagtypepararray")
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

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetDbTagTypeParRequest

    '''<remarks/>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetDbTagTypePar As GetDbTagTypePar

    '''<remarks/>
    Public Sub New()
        ' The serializer needs a parameterless constructor to create the message before filling
        ' its body member from the incoming XML.
        MyBase.New()
    End Sub

    '''<remarks/>
    Public Sub New(ByVal GetDbTagTypePar As GetDbTagTypePar)
        ' This convenience constructor lets a caller build the request in one expression from a
        ' filled GetDbTagTypePar body.
        MyBase.New()
        ' Because the message contract is unwrapped, this body object becomes the direct child of
        ' the SOAP body, with no extra operation element around it.
        Me.GetDbTagTypePar = GetDbTagTypePar
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetDbTagTypeParResponse1

    '''<remarks/>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetDbTagTypeParResponse As GetDbTagTypeParResponse

    '''<remarks/>
    Public Sub New()
        ' Used when the reply is read. The body member is then set from the
        ' GetDbTagTypeParResponse element in urn:DbComm.
        MyBase.New()
    End Sub

    '''<remarks/>
    Public Sub New(ByVal GetDbTagTypeParResponse As GetDbTagTypeParResponse)
        MyBase.New()
        ' The caller reads the result array through this member, for example
        ' GetDbTagTypeParResponse.tagtypepararray.
        Me.GetDbTagTypeParResponse = GetDbTagTypeParResponse
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class GetDbTagParNo
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' The same ULong that the other request bodies carry, sent at Order 0.
    ''' </summary>
    Private hDbCommHandleField As ULong

    ''' <summary>
    ''' For a names array of {"A","B"}, each name is written as its own item element:
    ''' &lt;tagparnamearray&gt;&lt;item&gt;A&lt;/item&gt;&lt;item&gt;B&lt;/item&gt;&lt;/tagparnamearray&gt;.
    ''' </summary>
    Private tagparnamearrayField() As String

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property hDbCommHandle() As ULong
        Get
            Return Me.hDbCommHandleField
        End Get
        Set
            Me.hDbCommHandleField = value
            ' This raises the notification for hDbCommHandle only. The names array keeps its own
            ' notification in its own setter.
            Me.RaisePropertyChanged("hDbCommHandle")
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true, Order:=1),  _
     System.Xml.Serialization.XmlArrayItemAttribute("item")>  _
    Public Property tagparnamearray() As String()
        Get
            Return Me.tagparnamearrayField
        End Get
        Set
            ' IsNullable on the array means a Nothing value is still sent as an element marked
            ' xsi:nil, instead of being left out.
            Me.tagparnamearrayField = value
            Me.RaisePropertyChanged("tagparnamearray")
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

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class GetDbTagParNoResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' This holds the tagparid items returned for the requested names. It is the same element type
    ''' that GetDbTagParData later sends in its request.
    ''' </summary>
    Private tagparidarrayField() As tagparid

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(Order:=0),  _
     System.Xml.Serialization.XmlArrayItemAttribute("item", IsNullable:=false)>  _
    Public Property tagparidarray() As tagparid()
        Get
            Return Me.tagparidarrayField
        End Get
        Set
            ' Items are read from child elements named item. Because IsNullable is false, no item
            ' is expected to carry xsi:nil.
            Me.tagparidarrayField = value
            Me.RaisePropertyChanged("tagparidarray")
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Copies the same local-delegate pattern used by the other body classes, so a concurrent
    ''' unsubscribe cannot cause a null call.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
        If (Not (propertyChanged) Is Nothing) Then
            propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetDbTagParNoRequest

    '''<remarks/>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetDbTagParNo As GetDbTagParNo

    '''<remarks/>
    Public Sub New()
        ' Needed so the unwrapped GetDbTagParNo body can be deserialized into a fresh instance.
        MyBase.New()
    End Sub

    '''<remarks/>
    Public Sub New(ByVal GetDbTagParNo As GetDbTagParNo)
        MyBase.New()
        ' The field name GetDbTagParNo, in urn:DbComm, becomes the element name of the body part
        ' on the wire.
        Me.GetDbTagParNo = GetDbTagParNo
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetDbTagParNoResponse1

    '''<remarks/>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetDbTagParNoResponse As GetDbTagParNoResponse

    '''<remarks/>
    Public Sub New()
        ' The parameterless form lets the reply message be built before its body member is
        ' populated.
        MyBase.New()
    End Sub

    '''<remarks/>
    Public Sub New(ByVal GetDbTagParNoResponse As GetDbTagParNoResponse)
        MyBase.New()
        ' The reply's tagparidarray is reached through this member once the call returns.
        Me.GetDbTagParNoResponse = GetDbTagParNoResponse
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class GetDbTagParData
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' The ULong sent at Order 0 here as in the other request bodies, before the id array.
    ''' </summary>
    Private hDbCommHandleField As ULong

    ''' <summary>
    ''' This is the same element type that GetDbTagParNoResponse returns, so ids received from that
    ''' reply can be passed straight back here.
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
            Me.RaisePropertyChanged("hDbCommHandle")
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true, Order:=1),  _
     System.Xml.Serialization.XmlArrayItemAttribute("item", IsNullable:=false)>  _
    Public Property tagparidarray() As tagparid()
        Get
            ' Returns the stored array reference itself, so changes made through it bypass
            ' PropertyChanged.
            Return Me.tagparidarrayField
        End Get
        Set
            ' A Nothing array is written as a nil element because of IsNullable on XmlArray.
            ' Nothing entries inside it are not written as items.
            Me.tagparidarrayField = value
            Me.RaisePropertyChanged("tagparidarray")
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' This class also raises notifications only through this method, called from each setter after
    ''' the field is stored.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
        If (Not (propertyChanged) Is Nothing) Then
            propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class GetDbTagParDataResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' The square brackets only escape the type name realtimedata for VB. The element type is the
    ''' same as it would be without them.
    ''' </summary>
    Private realtimedataarrayField() As [realtimedata]

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayAttribute(Order:=0),  _
     System.Xml.Serialization.XmlArrayItemAttribute("item", IsNullable:=false)>  _
    Public Property realtimedataarray() As [realtimedata]()
        Get
            Return Me.realtimedataarrayField
        End Get
        Set
            ' Assigning the deserialized reply array here raises one notification for the whole
            ' set of results.
            Me.realtimedataarrayField = value
            Me.RaisePropertyChanged("realtimedataarray")
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Handlers run synchronously on the thread that performed the assignment, including during
    ''' deserialization.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
        If (Not (propertyChanged) Is Nothing) Then
            propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetDbTagParDataRequest

    '''<remarks/>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetDbTagParData As GetDbTagParData

    '''<remarks/>
    Public Sub New()
        ' The parameterless constructor lets the unwrapped GetDbTagParData body be filled directly
        ' from the SOAP body.
        MyBase.New()
    End Sub

    '''<remarks/>
    Public Sub New(ByVal GetDbTagParData As GetDbTagParData)
        MyBase.New()
        ' Since IsWrapped is false, the GetDbTagParData element sits directly in the SOAP body
        ' under this member's name.
        Me.GetDbTagParData = GetDbTagParData
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetDbTagParDataResponse1

    '''<remarks/>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetDbTagParDataResponse As GetDbTagParDataResponse

    '''<remarks/>
    Public Sub New()
        ' Used when the reply is read. Its body member is then filled from the
        ' GetDbTagParDataResponse element.
        MyBase.New()
    End Sub

    '''<remarks/>
    Public Sub New(ByVal GetDbTagParDataResponse As GetDbTagParDataResponse)
        MyBase.New()
        ' Callers take realtimedataarray from this member after the call completes.
        Me.GetDbTagParDataResponse = GetDbTagParDataResponse
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class SetDbTagParData
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' The same ULong used at Order 0 by the query bodies, so a write is sent with the same leading
    ''' value as the reads.
    ''' </summary>
    Private hDbCommHandleField As ULong

    ''' <summary>
    ''' Each entry is one tagpardata item to send. The array is written after hDbCommHandle because
    ''' of Order 1.
    ''' </summary>
    Private tagpardataarrayField() As tagpardata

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
    Public Property tagpardataarray() As tagpardata()
        Get
            Return Me.tagpardataarrayField
        End Get
        Set
            ' A notification is raised only when the array reference is replaced, not when its
            ' items are edited in place.
            Me.tagpardataarrayField = value
            Me.RaisePropertyChanged("tagpardataarray")
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' The event is raised after the value is stored, so each handler can read the updated
    ''' property.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
        If (Not (propertyChanged) Is Nothing) Then
            ' A new PropertyChangedEventArgs is created on every call, and the sender passed to
            ' handlers is the body object itself.
            propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
