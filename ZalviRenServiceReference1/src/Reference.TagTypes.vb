''' <summary>
''' Defines the XML data shapes exchanged with a SOAP service in the urn:DbComm namespace, plus
''' message classes that place those shapes in a message body. Each data class keeps one private
''' backing field per property. Every setter stores the value and then raises PropertyChanged with
''' the property's name, so bound views see each assignment, including the ones XmlSerializer makes
''' while reading a reply. XmlElement Order values fix the element sequence written and expected.
''' Reply types pair a Nullable value with an XmlIgnore'd Specified flag, and each request or
''' response message carries one unwrapped body member.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:DbComm")>  _
Public Class tagparid
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Backing field for lTagId; VB's Long is 64-bit, so ids beyond Integer.MaxValue fit, and the
    ''' value is 0 until set.
    ''' </summary>
    Private lTagIdField As Long

    Private shParIdField As Short

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Order:=0 makes lTagId the first child element; changing these Order values changes the
    ''' element sequence the serializer writes and requires on read.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property lTagId() As Long
        Get
            Return Me.lTagIdField
        End Get
        Set
            Me.lTagIdField = value
            ' Raised after the field is written, so a handler that reads lTagId sees the new
            ' value; no equality check is made, so assigning the same value still raises the
            ' event.
            Me.RaisePropertyChanged("lTagId")
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
    Public Property shParId() As Short
        Get
            Return Me.shParIdField
        End Get
        Set
            Me.shParIdField = value
            Me.RaisePropertyChanged("shParId")
        End Set
    End Property

    ''' <summary>
    ''' Used by every setter in this class; RaiseEvent does nothing when no handler is attached, so
    ''' setting properties on a fresh instance needs no null check.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Holds one parameter entry written as three ordered elements: shParId, szParName and emParType.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:DbComm")>  _
Public Class tagtypepar
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Same Short type as tagparid.shParId, so ids from the two classes compare without conversion.
    ''' </summary>
    Private shParIdField As Short

    Private szParNameField As String

    Private emParTypeField As valtype

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property shParId() As Short
        Get
            Return Me.shParIdField
        End Get
        Set
            Me.shParIdField = value
            Me.RaisePropertyChanged("shParId")
        End Set
    End Property

    ''' <summary>
    ''' IsNullable:=true writes a Nothing szParName as an element marked xsi:nil instead of leaving
    ''' it out, and a nil element reads back as Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=1)>  _
    Public Property szParName() As String
        Get
            Return Me.szParNameField
        End Get
        Set
            Me.szParNameField = value
            Me.RaisePropertyChanged("szParName")
        End Set
    End Property

    ''' <summary>
    ''' Order:=2 places emParType after szParName, so the name element is expected even when it is
    ''' nil.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
    Public Property emParType() As valtype
        Get
            Return Me.emParTypeField
        End Get
        Set
            Me.emParTypeField = value
            Me.RaisePropertyChanged("emParType")
        End Set
    End Property

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Both values are Short, so each ranges from -32768 to 32767 and defaults to 0; the class itself
''' ties shParCount to no list of tagtypepar entries.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:DbComm")>  _
Public Class tagtype
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged

    Private shTypeField As Short

    Private shParCountField As Short

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Order:=0 makes shType the first child element, followed by shParCount.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property shType() As Short
        Get
            Return Me.shTypeField
        End Get
        Set
            Me.shTypeField = value
            Me.RaisePropertyChanged("shType")
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
    Public Property shParCount() As Short
        Get
            Return Me.shParCountField
        End Get
        Set
            Me.shParCountField = value
            Me.RaisePropertyChanged("shParCount")
        End Set
    End Property

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' shTagType is a Short while lTagCount is a Long, so a count such as 3000000000 still fits even
''' though it exceeds Integer.MaxValue.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:DbComm")>  _
Public Class nodeinfo
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged

    Private shTagTypeField As Short

    Private lTagCountField As Long

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property shTagType() As Short
        Get
            Return Me.shTagTypeField
        End Get
        Set
            Me.shTagTypeField = value
            Me.RaisePropertyChanged("shTagType")
        End Set
    End Property

    ''' <summary>
    ''' Order:=1 places lTagCount after shTagType in the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
    Public Property lTagCount() As Long
        Get
            Return Me.lTagCountField
        End Get
        Set
            Me.lTagCountField = value
            Me.RaisePropertyChanged("lTagCount")
        End Set
    End Property

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Carries four elements in the order shNodeId, shTagType, lTagId, szTagName; lTagId has the same
''' Long type as tagparid.lTagId and shTagType the same Short type as nodeinfo.shTagType.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:DbComm")>  _
Public Class taginfo
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged

    Private shNodeIdField As Short

    Private shTagTypeField As Short

    Private lTagIdField As Long

    Private szTagNameField As String

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property shNodeId() As Short
        Get
            Return Me.shNodeIdField
        End Get
        Set
            Me.shNodeIdField = value
            Me.RaisePropertyChanged("shNodeId")
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
    Public Property shTagType() As Short
        Get
            Return Me.shTagTypeField
        End Get
        Set
            Me.shTagTypeField = value
            Me.RaisePropertyChanged("shTagType")
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
    Public Property lTagId() As Long
        Get
            Return Me.lTagIdField
        End Get
        Set
            Me.lTagIdField = value
            Me.RaisePropertyChanged("lTagId")
        End Set
    End Property

    ''' <summary>
    ''' Order:=3 makes szTagName the last element; as with szParName, Nothing travels as an xsi:nil
    ''' element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=3)>  _
    Public Property szTagName() As String
        Get
            Return Me.szTagNameField
        End Get
        Set
            Me.szTagNameField = value
            Me.RaisePropertyChanged("szTagName")
        End Set
    End Property

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' AnonymousType:=true maps this class to a complex type declared inline inside a schema element
''' rather than to a named schema type.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class GetServiceVerResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Nullable(Of Integer) lets a nil pnVer element read back as Nothing instead of failing to
    ''' parse as 0.
    ''' </summary>
    Private pnVerField As System.Nullable(Of Integer)

    ''' <summary>
    ''' Read by the serializer through pnVerSpecified: when False the pnVer element is left out on
    ''' write, and the serializer sets it True when pnVer is present on read.
    ''' </summary>
    Private pnVerFieldSpecified As Boolean

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' With pnVerSpecified True and pnVer Nothing the element is written with xsi:nil; with pnVer
    ''' set to 3 it is written with content 3.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
    Public Property pnVer() As System.Nullable(Of Integer)
        Get
            Return Me.pnVerField
        End Get
        Set
            Me.pnVerField = value
            Me.RaisePropertyChanged("pnVer")
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps the flag out of the XML while the serializer still finds it by the Specified
    ''' name suffix; a response built by hand must set it True or pnVer is dropped on write.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property pnVerSpecified() As Boolean
        Get
            Return Me.pnVerFieldSpecified
        End Get
        Set
            Me.pnVerFieldSpecified = value
            Me.RaisePropertyChanged("pnVerSpecified")
        End Set
    End Property

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' IsWrapped:=false puts the GetServiceVer element directly in the SOAP body with no extra wrapper
''' element around it.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetServiceVerRequest

    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetServiceVer As GetServiceVer

    ''' <summary>
    ''' Parameterless constructor lets the message layer create the instance first and fill the
    ''' field afterwards.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Assigns the given body object to the public field; passing Nothing gives a request whose
    ''' body member is Nothing.
    ''' </summary>
    Public Sub New(ByVal GetServiceVer As GetServiceVer)
        MyBase.New
        Me.GetServiceVer = GetServiceVer
    End Sub
End Class

''' <summary>
''' Wraps a GetServiceVerResponse as the unwrapped body of the reply, so the version is read through
''' GetServiceVerResponse.pnVer after checking pnVerSpecified.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class GetServiceVerResponse1

    ''' <summary>
    ''' Order:=0 on the single body member keeps the response element first in the body.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public GetServiceVerResponse As GetServiceVerResponse

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Assigns the given response object as the body member; Nothing leaves the body member empty.
    ''' </summary>
    Public Sub New(ByVal GetServiceVerResponse As GetServiceVerResponse)
        MyBase.New
        Me.GetServiceVerResponse = GetServiceVerResponse
    End Sub
End Class

''' <summary>
''' Request data sent as szDbServer then nPort; if not set, szDbServer stays Nothing and is sent as
''' xsi:nil, and nPort is sent as 0.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class CreateDbCommHandle
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged

    Private szDbServerField As String

    Private nPortField As Integer

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
    Public Property szDbServer() As String
        Get
            Return Me.szDbServerField
        End Get
        Set
            Me.szDbServerField = value
            Me.RaisePropertyChanged("szDbServer")
        End Set
    End Property

    ''' <summary>
    ''' nPort is a plain Integer without Nullable or a Specified flag, so it is always written, even
    ''' when it was never assigned.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
    Public Property nPort() As Integer
        Get
            Return Me.nPortField
        End Get
        Set
            Me.nPortField = value
            Me.RaisePropertyChanged("nPort")
        End Set
    End Property

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Public Class CreateDbCommHandleResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' ULong covers the full unsigned 64-bit range, so a value such as 18446744073709551615 reads
    ''' without overflow; Nothing means the element was nil or absent.
    ''' </summary>
    Private pDbCommHandleField As System.Nullable(Of ULong)

    ''' <summary>
    ''' Set True by the serializer when pDbCommHandle appears in the reply; checking it tells an
    ''' omitted element apart from one sent as nil, since both leave pDbCommHandle as Nothing.
    ''' </summary>
    Private pDbCommHandleFieldSpecified As Boolean

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
    Public Property pDbCommHandle() As System.Nullable(Of ULong)
        Get
            Return Me.pDbCommHandleField
        End Get
        Set
            Me.pDbCommHandleField = value
            Me.RaisePropertyChanged("pDbCommHandle")
        End Set
    End Property

    ''' <summary>
    ''' Kept out of the XML by XmlIgnore; code that builds this response itself must set it True for
    ''' pDbCommHandle to be written.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property pDbCommHandleSpecified() As Boolean
        Get
            Return Me.pDbCommHandleFieldSpecified
        End Get
        Set
            Me.pDbCommHandleFieldSpecified = value
            Me.RaisePropertyChanged("pDbCommHandleSpecified")
        End Set
    End Property

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Request message whose unwrapped body is the CreateDbCommHandle element itself, carrying
''' szDbServer and nPort.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class CreateDbCommHandleRequest

    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:DbComm", Order:=0)>  _
    Public CreateDbCommHandle As CreateDbCommHandle

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Assigns the given CreateDbCommHandle as the body member; it is not copied, so later changes
    ''' to that object show up in this request.
    ''' </summary>
    Public Sub New(ByVal CreateDbCommHandle As CreateDbCommHandle)
        MyBase.New
        Me.CreateDbCommHandle = CreateDbCommHandle
    End Sub
End Class
