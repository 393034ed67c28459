' Defines the XML-serializable payloads and message-contract wrappers for three operations in the
' urn:DbComm namespace: SetDbTagParDataEx, GetDbTagParDataEx and IsDbWorking. Each payload class
' holds the body fields as properties and raises PropertyChanged on every assignment. Each
' *Request or *Response1 class holds one payload in a single body member, and because its message
' is unwrapped, that payload is the top element of the message body. A caller builds a payload
' such as GetDbTagParDataEx, setting its handle and name array, and passes it through the matching
' Request constructor. The reply arrives as the Response1 type, whose single member holds the
' Response payload. Optional results such as pnRet and pbRet are paired with a Specified flag.
Option Strict On
Option Explicit On

Imports System
Imports System.Xml.Serialization


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class SetDbTagParDataExResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Holds the call's integer result. Because the element is declared IsNullable, a nil element
    ''' in the reply reads back as Nothing rather than failing conversion.
    ''' </summary>
    Private pnRetField As System.Nullable(Of Integer)
    
    ''' <summary>
    ''' XmlSerializer pairs a member named pnRetSpecified with pnRet. When writing, pnRet is emitted
    ''' only if this flag is True. When reading, the flag is set True if the element was present. A
    ''' reply without the element therefore leaves both pnRet = Nothing and pnRetSpecified = False.
    ''' </summary>
    Private pnRetFieldSpecified As Boolean
    
    ''' <summary>
    ''' Order:=0 fixes this element's position in the sequence. Any Order values added to other
    ''' members must stay consistent with it.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
    Public Property pnRet() As System.Nullable(Of Integer)
        Get
            Return Me.pnRetField
        End Get
        Set
            Me.pnRetField = value
            ' The event fires after the field is stored, so handlers that read pnRet see the new
            ' value. It fires even when the new value equals the old one.
            Me.RaisePropertyChanged("pnRet")
        End Set
    End Property
    
    ''' <summary>
    ''' XmlIgnore keeps the flag itself out of the XML, so it acts only as the presence switch
    ''' described on the field.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property pnRetSpecified() As Boolean
        Get
            Return Me.pnRetFieldSpecified
        End Get
        Set
            Me.pnRetFieldSpecified = value
            Me.RaisePropertyChanged("pnRetSpecified")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' PropertyChangedEvent is the hidden delegate field behind the event. Copying it to a
        ' local first means a handler removed by another thread between the check and the call
        ' cannot cause a call on Nothing.
        Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
        If (Not (propertyChanged) Is Nothing) Then
            propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class SetDbTagParDataExRequest
    
    ''' <summary>
    ''' With IsWrapped:=false, this member is written directly as the body's top element in
    ''' urn:DbComm, with no extra wrapper element around it.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public SetDbTagParDataEx As ServiceReference1.SetDbTagParDataEx
    
    ''' <summary>
    ''' The parameterless constructor leaves the payload as Nothing. The serialization stack uses it
    ''' when building the message object before filling the member.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Stores the given payload reference as is, without copying it. Later changes to that object
    ''' still show up in the request.
    ''' </summary>
    Public Sub New(ByVal SetDbTagParDataEx As ServiceReference1.SetDbTagParDataEx)
        MyBase.New
        Me.SetDbTagParDataEx = SetDbTagParDataEx
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class SetDbTagParDataExResponse1
    
    ''' <summary>
    ''' On receipt, this member is filled from the body's top element, so it stays Nothing if that
    ''' element is absent.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public SetDbTagParDataExResponse As ServiceReference1.SetDbTagParDataExResponse
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal SetDbTagParDataExResponse As ServiceReference1.SetDbTagParDataExResponse)
        MyBase.New
        Me.SetDbTagParDataExResponse = SetDbTagParDataExResponse
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class GetDbTagParDataEx
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' UInt64 is a value type with no Specified companion, so it is always serialized. An unset
    ''' handle goes out as 0.
    ''' </summary>
    Private hDbCommHandleField As System.UInt64
    
    Private tagparnamearrayField() As String
    
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property hDbCommHandle() As System.UInt64
        Get
            Return Me.hDbCommHandleField
        End Get
        Set
            Me.hDbCommHandleField = value
            Me.RaisePropertyChanged("hDbCommHandle")
        End Set
    End Property
    
    ''' <summary>
    ''' Because the array is declared IsNullable, a Nothing array is written as a nil element rather
    ''' than omitted. Each entry is written as an element named item, so two names give two item
    ''' children.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true, Order:=1),  _
     System.Xml.Serialization.XmlArrayItemAttribute("item")>  _
    Public Property tagparnamearray() As String()
        Get
            ' Returns the stored array itself. Replacing one of its entries changes this object
            ' without raising PropertyChanged; only assigning a whole new array does.
            Return Me.tagparnamearrayField
        End Get
        Set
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

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class GetDbTagParDataExResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Holds the entries read from the reply. Its length follows the number of item elements
    ''' received, so an empty list yields an empty array.
    ''' </summary>
    Private realtimedataarrayField() As realtimedata
    
    ''' <summary>
    ''' IsNullable:=false on the items means Nothing entries are not written as nil elements. The
    ''' array itself is not declared nullable, so a Nothing array leads to the element being left
    ''' out.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute(Order:=0),  _
     System.Xml.Serialization.XmlArrayItemAttribute("item", IsNullable:=false)>  _
    Public Property realtimedataarray() As realtimedata()
        Get
            Return Me.realtimedataarrayField
        End Get
        Set
            Me.realtimedataarrayField = value
            Me.RaisePropertyChanged("realtimedataarray")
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

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetDbTagParDataExRequest
    
    ''' <summary>
    ''' This request carries the handle and name list. The answer comes back in
    ''' GetDbTagParDataExResponse1 below.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetDbTagParDataEx As ServiceReference1.GetDbTagParDataEx
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal GetDbTagParDataEx As ServiceReference1.GetDbTagParDataEx)
        MyBase.New
        Me.GetDbTagParDataEx = GetDbTagParDataEx
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetDbTagParDataExResponse1
    
    ''' <summary>
    ''' This member holds the reply payload whose realtimedataarray carries the returned entries.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetDbTagParDataExResponse As ServiceReference1.GetDbTagParDataExResponse
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal GetDbTagParDataExResponse As ServiceReference1.GetDbTagParDataExResponse)
        MyBase.New
        Me.GetDbTagParDataExResponse = GetDbTagParDataExResponse
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class IsDbWorking
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Same handle field as in GetDbTagParDataEx. It is a non-nullable value, so it is always sent,
    ''' as 0 if never assigned.
    ''' </summary>
    Private hDbCommHandleField As System.UInt64
    
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property hDbCommHandle() As System.UInt64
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
Public Class IsDbWorkingResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Nullable Boolean lets a nil pbRet element come back as Nothing, which is distinct from
    ''' False.
    ''' </summary>
    Private pbRetField As System.Nullable(Of Boolean)
    
    ''' <summary>
    ''' A reply without the pbRet element leaves this False and pbRet as Nothing. Read it before
    ''' trusting pbRet.
    ''' </summary>
    Private pbRetFieldSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
    Public Property pbRet() As System.Nullable(Of Boolean)
        Get
            Return Me.pbRetField
        End Get
        Set
            Me.pbRetField = value
            ' The event is raised after the store, and even when the value is unchanged.
            Me.RaisePropertyChanged("pbRet")
        End Set
    End Property
    
    ''' <summary>
    ''' Kept out of the XML. It only controls whether pbRet is written and records whether pbRet was
    ''' read.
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
        ' Uses the same local copy of the handler before the null check as the other payload
        ' classes, for the same reason.
        Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
        If (Not (propertyChanged) Is Nothing) Then
            propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class IsDbWorkingRequest
    
    ''' <summary>
    ''' This member becomes the body's top element because IsWrapped is False. Leaving it Nothing
    ''' sends an empty body.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public IsDbWorking As ServiceReference1.IsDbWorking
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal IsDbWorking As ServiceReference1.IsDbWorking)
        MyBase.New
        Me.IsDbWorking = IsDbWorking
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class IsDbWorkingResponse1
    
    ''' <summary>
    ''' Filled from the reply body. Callers should check it, then pbRetSpecified, before using
    ''' pbRet.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public IsDbWorkingResponse As ServiceReference1.IsDbWorkingResponse
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Keeps the passed response reference as is, with no copy and no validation.
    ''' </summary>
    Public Sub New(ByVal IsDbWorkingResponse As ServiceReference1.IsDbWorkingResponse)
        MyBase.New
        Me.IsDbWorkingResponse = IsDbWorkingResponse
    End Sub
End Class
