' Defines the SOAP message shapes for four operations in the urn:DbComm namespace: GetDbTagInfo,
' GetDbNodeTagInfo, GetDbNodeInfo and GetAllDbTagType. Each operation has a request body type, a
' response body type, and a pair of unwrapped message contracts named Request and Response1 that
' carry them. A caller fills a body object, such as GetDbNodeTagInfo with a handle, node id and
' tag type, and passes it in the matching Request class. The reply comes back as the Response1
' class, whose single member holds an array of taginfo, nodeinfo or tagtype items. The data
' classes keep a private backing field per property, and every setter stores the value and then
' raises PropertyChanged with that property's name.
Option Strict On
Option Explicit On

Imports System
Imports System.Diagnostics
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.ServiceModel


''' <summary>
''' Reply body for GetDbTagInfo. AnonymousType:=true makes XmlSerializer treat it as the content of
''' the GetDbTagInfoResponse element in urn:DbComm rather than as a separately named schema type.
''' Its only payload is the taginfo array.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class GetDbTagInfoResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Has no initializer, so it stays Nothing until set or deserialized. If a reply omits the
    ''' taginfoarray element, callers get Nothing; if the element is present but has no children,
    ''' they get an empty array. Both cases must be handled before iterating.
    ''' </summary>
    Private taginfoarrayField() As taginfo
    
    ''' <summary>
    ''' On the wire the array is a taginfoarray element with one item child per entry. Because
    ''' IsNullable is false, a Nothing entry is skipped on serialization rather than written as a
    ''' nil item, so the serialized count can be lower than the array's Length.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("item", IsNullable:=false),  _
     System.Xml.Serialization.XmlArrayAttribute(Order:=0)>  _
    Public Property taginfoarray() As taginfo()
        Get
            Return Me.taginfoarrayField
        End Get
        Set
            ' The array is stored by reference, so later changes to its elements through the
            ' caller's variable show up here without raising PropertyChanged. There is no equality
            ' check, so assigning the same array again still raises the event.
            Me.taginfoarrayField = value
            Me.RaisePropertyChanged("taginfoarray")
        End Set
    End Property
    
    ''' <summary>
    ''' Declaring the event makes VB create the hidden PropertyChangedEvent delegate field that
    ''' RaisePropertyChanged reads.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' Copies the delegate into a local before the test. If another thread removes the last
        ' handler between the Nothing check and the call, the copy is still invoked and no
        ' NullReferenceException occurs.
        Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
        If (Not (propertyChanged) Is Nothing) Then
            propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

''' <summary>
''' Request message for GetDbTagInfo. IsWrapped:=false adds no operation wrapper element, so the
''' GetDbTagInfo member below is written directly as the SOAP body's child in urn:DbComm.
''' EditorBrowsable Advanced hides the class from default IntelliSense lists.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetDbTagInfoRequest
    
    ''' <summary>
    ''' Order 0 with a single body member means this object is the entire request body. A Nothing
    ''' value sends no body content for the operation.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetDbTagInfo As GetDbTagInfo
    
    ''' <summary>
    ''' The parameterless constructor lets the serialization stack create an instance before filling
    ''' its members. It leaves GetDbTagInfo as Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Stores the caller's body object by reference, so changing its properties after construction
    ''' changes what is sent.
    ''' </summary>
    Public Sub New(ByVal GetDbTagInfo As GetDbTagInfo)
        MyBase.New
        Me.GetDbTagInfo = GetDbTagInfo
    End Sub
End Class

''' <summary>
''' Reply message for GetDbTagInfo, also unwrapped. Its single member is read from the
''' GetDbTagInfoResponse element, which holds the taginfo array.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetDbTagInfoResponse1
    
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetDbTagInfoResponse As GetDbTagInfoResponse
    
    ''' <summary>
    ''' Needed so the reply can be materialised before its member is assigned. The member stays
    ''' Nothing until then.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal GetDbTagInfoResponse As GetDbTagInfoResponse)
        MyBase.New
        Me.GetDbTagInfoResponse = GetDbTagInfoResponse
    End Sub
End Class

''' <summary>
''' Request body for GetDbNodeTagInfo. It carries three elements in a fixed order: handle, node id
''' and tag type. The Order values set the element sequence on the wire, so renumbering them changes
''' the XML the service receives.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class GetDbNodeTagInfo
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Unsigned 64-bit, serialized as xs:unsignedLong. If never set it is sent as 0.
    ''' </summary>
    Private hDbCommHandleField As ULong
    
    ''' <summary>
    ''' Signed 16-bit, so it holds -32768 to 32767. Under Option Strict, an Integer must be
    ''' converted explicitly, and CShort(40000) throws OverflowException.
    ''' </summary>
    Private shNodeIdField As Short
    
    ''' <summary>
    ''' Same 16-bit range and default of 0 as shNodeId. It is written after shNodeId because of
    ''' Order 2.
    ''' </summary>
    Private shTagTypeField As Short
    
    ''' <summary>
    ''' Order 0 makes hDbCommHandle the first child element, ahead of shNodeId (1) and shTagType
    ''' (2).
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property hDbCommHandle() As ULong
        Get
            Return Me.hDbCommHandleField
        End Get
        Set
            ' Stores the value first and then raises the event, so handlers that read the property
            ' see the new handle.
            Me.hDbCommHandleField = value
            Me.RaisePropertyChanged("hDbCommHandle")
        End Set
    End Property
    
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
    
    <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
    Public Property shTagType() As Short
        Get
            Return Me.shTagTypeField
        End Get
        Set
            Me.shTagTypeField = value
            Me.RaisePropertyChanged("shTagType")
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

''' <summary>
''' Reply body for GetDbNodeTagInfo. Its shape matches GetDbTagInfoResponse, a taginfo array under
''' taginfoarray, but it binds to a different element name.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class GetDbNodeTagInfoResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Nothing until assigned or deserialized, with the same absent-versus-empty distinction as
    ''' GetDbTagInfoResponse.
    ''' </summary>
    Private taginfoarrayField() As taginfo
    
    ''' <summary>
    ''' Entries are serialized as item children of taginfoarray, and Nothing entries are skipped.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("item", IsNullable:=false),  _
     System.Xml.Serialization.XmlArrayAttribute(Order:=0)>  _
    Public Property taginfoarray() As taginfo()
        Get
            Return Me.taginfoarrayField
        End Get
        Set
            Me.taginfoarrayField = value
            Me.RaisePropertyChanged("taginfoarray")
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

''' <summary>
''' Unwrapped request message for GetDbNodeTagInfo. Its one member becomes the SOAP body's direct
''' child.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetDbNodeTagInfoRequest
    
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetDbNodeTagInfo As GetDbNodeTagInfo
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Keeps a reference to the caller's body object rather than a copy.
    ''' </summary>
    Public Sub New(ByVal GetDbNodeTagInfo As GetDbNodeTagInfo)
        MyBase.New
        Me.GetDbNodeTagInfo = GetDbNodeTagInfo
    End Sub
End Class

''' <summary>
''' Unwrapped reply message for GetDbNodeTagInfo. It exposes the response body that holds the
''' taginfo array.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetDbNodeTagInfoResponse1
    
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetDbNodeTagInfoResponse As GetDbNodeTagInfoResponse
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal GetDbNodeTagInfoResponse As GetDbNodeTagInfoResponse)
        MyBase.New
        Me.GetDbNodeTagInfoResponse = GetDbNodeTagInfoResponse
    End Sub
End Class

''' <summary>
''' Request body for GetDbNodeInfo. It holds a handle and a node id, with no tag type, serialized in
''' that order.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class GetDbNodeInfo
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Defaults to 0 when not set. It is sent as the first element.
    ''' </summary>
    Private hDbCommHandleField As ULong
    
    ''' <summary>
    ''' Signed 16-bit node id, limited to -32768 to 32767.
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
    ''' Order 1 places shNodeId after hDbCommHandle.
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
        Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
        If (Not (propertyChanged) Is Nothing) Then
            propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

''' <summary>
''' Reply body for GetDbNodeInfo. It carries nodeinfo entries instead of taginfo entries.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class GetDbNodeInfoResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Stays Nothing if the reply has no nodeinfoarray element.
    ''' </summary>
    Private nodeinfoarrayField() As nodeinfo
    
    ''' <summary>
    ''' Each nodeinfo is written as an item child of nodeinfoarray, and Nothing entries are left
    ''' out.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("item", IsNullable:=false),  _
     System.Xml.Serialization.XmlArrayAttribute(Order:=0)>  _
    Public Property nodeinfoarray() As nodeinfo()
        Get
            Return Me.nodeinfoarrayField
        End Get
        Set
            ' Stores the reference and then raises PropertyChanged, even when the same array is
            ' assigned again.
            Me.nodeinfoarrayField = value
            Me.RaisePropertyChanged("nodeinfoarray")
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

''' <summary>
''' Unwrapped request message for GetDbNodeInfo, carrying the handle and node id body.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetDbNodeInfoRequest
    
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetDbNodeInfo As GetDbNodeInfo
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Assigns the body directly. Passing Nothing leaves the request without body content.
    ''' </summary>
    Public Sub New(ByVal GetDbNodeInfo As GetDbNodeInfo)
        MyBase.New
        Me.GetDbNodeInfo = GetDbNodeInfo
    End Sub
End Class

''' <summary>
''' Unwrapped reply message for GetDbNodeInfo, exposing the nodeinfo array through its single
''' member.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetDbNodeInfoResponse1
    
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetDbNodeInfoResponse As GetDbNodeInfoResponse
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal GetDbNodeInfoResponse As GetDbNodeInfoResponse)
        MyBase.New
        Me.GetDbNodeInfoResponse = GetDbNodeInfoResponse
    End Sub
End Class

''' <summary>
''' Request body for GetAllDbTagType. The handle is its only element, so no node or tag filter is
''' sent.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class GetAllDbTagType
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Unsigned 64-bit handle. It defaults to 0 when never assigned.
    ''' </summary>
    Private hDbCommHandleField As ULong
    
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property hDbCommHandle() As ULong
        Get
            Return Me.hDbCommHandleField
        End Get
        Set
            ' Stores the value and then raises PropertyChanged for hDbCommHandle.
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

''' <summary>
''' Reply body for GetAllDbTagType. It carries tagtype entries under tagtypearray.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class GetAllDbTagTypeResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Nothing until a reply or a caller assigns it. Callers must check for it before reading
    ''' Length.
    ''' </summary>
    Private tagtypearrayField() As tagtype
    
    ''' <summary>
    ''' Each tagtype is an item child of tagtypearray. With IsNullable false, Nothing entries are
    ''' not written.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("item", IsNullable:=false),  _
     System.Xml.Serialization.XmlArrayAttribute(Order:=0)>  _
    Public Property tagtypearray() As tagtype()
        Get
            Return Me.tagtypearrayField
        End Get
        Set
            Me.tagtypearrayField = value
            Me.RaisePropertyChanged("tagtypearray")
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

''' <summary>
''' Unwrapped request message for GetAllDbTagType. Its member is the body holding only the handle.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetAllDbTagTypeRequest
    
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetAllDbTagType As GetAllDbTagType
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Keeps the caller's GetAllDbTagType instance, so later handle changes affect what is sent.
    ''' </summary>
    Public Sub New(ByVal GetAllDbTagType As GetAllDbTagType)
        MyBase.New
        Me.GetAllDbTagType = GetAllDbTagType
    End Sub
End Class

''' <summary>
''' Unwrapped reply message for GetAllDbTagType. It exposes the response body with the tagtype
''' array.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetAllDbTagTypeResponse1
    
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetAllDbTagTypeResponse As GetAllDbTagTypeResponse
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Assigns the reply body. The parameterless form above leaves it Nothing.
    ''' </summary>
    Public Sub New(ByVal GetAllDbTagTypeResponse As GetAllDbTagTypeResponse)
        MyBase.New
        Me.GetAllDbTagTypeResponse = GetAllDbTagTypeResponse
    End Sub
End Class
