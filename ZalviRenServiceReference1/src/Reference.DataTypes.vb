' Defines the data records exchanged in the urn:DbComm XML namespace: alarm entries, historical
' samples, requests for historical ranges, and tagged or real-time values. Each class keeps its
' values in private backing fields and exposes them through public properties. Each property's
' XmlElement Order fixes the element sequence that XmlSerializer writes and expects when reading.
' Every setter stores the value and then raises PropertyChanged through the class's own
' RaisePropertyChanged, so bound views refresh. Setters never validate, so any value the declared
' type allows is accepted. tagpardata and realtimedata carry one value of varying type, and its
' XML element name decides its runtime type.
Option Strict On
Option Explicit On



''' <summary>
''' One alarm record with twenty elements, Order 0 through 19. Numeric and Date properties are value
''' types, so they are always written, including their default values. String and array properties
''' are marked IsNullable, so a Nothing value is written as an xsi:nil element instead of being left
''' out.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:DbComm")>  _
Public Class alarminfo
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Long is 64-bit here, so tag ids up to 9,223,372,036,854,775,807 fit without conversion.
    ''' </summary>
    Private lTagIdField As Long
    
    ''' <summary>
    ''' The event time is split into a Date and a separate millisecond count in shMilli, and the two
    ''' travel as separate elements. Nothing in this class combines them.
    ''' </summary>
    Private tTimeField As Date
    
    ''' <summary>
    ''' Short accepts -32768 to 32767, and the setter stores any of these as given. A millisecond
    ''' value is not limited to 0-999 here.
    ''' </summary>
    Private shMilliField As Short
    
    ''' <summary>
    ''' SByte holds only -128 to 127. With Option Strict On, an Integer needs an explicit
    ''' conversion, and CSByte(200) throws OverflowException before the setter runs.
    ''' </summary>
    Private btAckField As SByte
    
    Private btAlmParIdField As SByte
    
    Private btAlmGroupField As SByte
    
    ''' <summary>
    ''' tTimeAck and shMilliAck form a second Date-plus-milliseconds pair, with the same shape and
    ''' the same lack of range checks as tTime/shMilli.
    ''' </summary>
    Private tTimeAckField As Date
    
    Private shMilliAckField As Short
    
    ''' <summary>
    ''' btAckOld is stored beside btAck as an independent value. Setting one never changes the
    ''' other.
    ''' </summary>
    Private btAckOldField As SByte
    
    Private shNodeIdField As Short
    
    Private shAlmPrioField As Short
    
    ''' <summary>
    ''' dbData/dbLimit and szData/szLimit are four independent fields. Writing the Double form does
    ''' not update the String form, and both are serialized.
    ''' </summary>
    Private dbDataField As Double
    
    Private dbLimitField As Double
    
    Private szTagNameField As String
    
    Private szAlmTypeField As String
    
    Private szDataField As String
    
    Private szLimitField As String
    
    Private szOperField As String
    
    Private szDescField As String
    
    ''' <summary>
    ''' With XmlElement on an array, each entry becomes its own repeated szAlmLableArray element
    ''' directly inside alarminfo, with no wrapper element. A Nothing array writes no elements, and
    ''' a Nothing entry writes an xsi:nil element.
    ''' </summary>
    Private szAlmLableArrayField() As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property lTagId() As Long
        Get
            ' Getters return the backing field directly. Reading never raises events and never
            ' copies.
            Return Me.lTagIdField
        End Get
        Set
            ' The value is stored before the notification is raised, so handlers that read lTagId
            ' see the new value.
            Me.lTagIdField = value
            ' The event fires on every assignment, even when the new value equals the old one.
            Me.RaisePropertyChanged("lTagId")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
    Public Property tTime() As Date
        Get
            Return Me.tTimeField
        End Get
        Set
            Me.tTimeField = value
            Me.RaisePropertyChanged("tTime")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
    Public Property shMilli() As Short
        Get
            Return Me.shMilliField
        End Get
        Set
            Me.shMilliField = value
            Me.RaisePropertyChanged("shMilli")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
    Public Property btAck() As SByte
        Get
            Return Me.btAckField
        End Get
        Set
            Me.btAckField = value
            Me.RaisePropertyChanged("btAck")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
    Public Property btAlmParId() As SByte
        Get
            Return Me.btAlmParIdField
        End Get
        Set
            Me.btAlmParIdField = value
            Me.RaisePropertyChanged("btAlmParId")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=5)>  _
    Public Property btAlmGroup() As SByte
        Get
            Return Me.btAlmGroupField
        End Get
        Set
            Me.btAlmGroupField = value
            Me.RaisePropertyChanged("btAlmGroup")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=6)>  _
    Public Property tTimeAck() As Date
        Get
            Return Me.tTimeAckField
        End Get
        Set
            Me.tTimeAckField = value
            Me.RaisePropertyChanged("tTimeAck")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=7)>  _
    Public Property shMilliAck() As Short
        Get
            Return Me.shMilliAckField
        End Get
        Set
            Me.shMilliAckField = value
            Me.RaisePropertyChanged("shMilliAck")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=8)>  _
    Public Property btAckOld() As SByte
        Get
            Return Me.btAckOldField
        End Get
        Set
            Me.btAckOldField = value
            Me.RaisePropertyChanged("btAckOld")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=9)>  _
    Public Property shNodeId() As Short
        Get
            Return Me.shNodeIdField
        End Get
        Set
            Me.shNodeIdField = value
            Me.RaisePropertyChanged("shNodeId")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=10)>  _
    Public Property shAlmPrio() As Short
        Get
            Return Me.shAlmPrioField
        End Get
        Set
            Me.shAlmPrioField = value
            Me.RaisePropertyChanged("shAlmPrio")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=11)>  _
    Public Property dbData() As Double
        Get
            Return Me.dbDataField
        End Get
        Set
            Me.dbDataField = value
            Me.RaisePropertyChanged("dbData")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=12)>  _
    Public Property dbLimit() As Double
        Get
            Return Me.dbLimitField
        End Get
        Set
            Me.dbLimitField = value
            Me.RaisePropertyChanged("dbLimit")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=13)>  _
    Public Property szTagName() As String
        Get
            Return Me.szTagNameField
        End Get
        Set
            ' A Nothing string is stored as is. Because of IsNullable, the serializer then emits
            ' xsi:nil for szTagName instead of omitting it.
            Me.szTagNameField = value
            Me.RaisePropertyChanged("szTagName")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=14)>  _
    Public Property szAlmType() As String
        Get
            Return Me.szAlmTypeField
        End Get
        Set
            Me.szAlmTypeField = value
            Me.RaisePropertyChanged("szAlmType")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=15)>  _
    Public Property szData() As String
        Get
            Return Me.szDataField
        End Get
        Set
            Me.szDataField = value
            Me.RaisePropertyChanged("szData")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=16)>  _
    Public Property szLimit() As String
        Get
            Return Me.szLimitField
        End Get
        Set
            Me.szLimitField = value
            Me.RaisePropertyChanged("szLimit")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=17)>  _
    Public Property szOper() As String
        Get
            Return Me.szOperField
        End Get
        Set
            Me.szOperField = value
            Me.RaisePropertyChanged("szOper")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=18)>  _
    Public Property szDesc() As String
        Get
            Return Me.szDescField
        End Get
        Set
            Me.szDescField = value
            Me.RaisePropertyChanged("szDesc")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("szAlmLableArray", IsNullable:=True, Order:=19)>  _
    Public Property szAlmLableArray() As String()
        Get
            ' The same array reference is handed out. Changing its entries in place changes this
            ' record but raises no PropertyChanged.
            Return Me.szAlmLableArrayField
        End Get
        Set
            ' Only replacing the whole array reference triggers notification. Callers that edit
            ' entries must reassign the array to get an event.
            Me.szAlmLableArrayField = value
            Me.RaisePropertyChanged("szAlmLableArray")
        End Set
    End Property
    
    ''' <summary>
    ''' Visual Basic creates a hidden PropertyChangedEvent delegate field for this event, and
    ''' RaisePropertyChanged reads that field.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Shared by every setter in the class. The name string it is given must match the property
    ''' name exactly, or bound views listening for that name will not refresh.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' The delegate is copied to a local first. If the last handler unsubscribes between the
        ' check and the call, the local copy still holds a non-Nothing delegate.
        Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
        ' With no subscribers the delegate is Nothing, and the method simply returns.
        If (Not (propertyChanged) Is Nothing) Then
            ' A new PropertyChangedEventArgs is created for each raise, and every attached handler
            ' runs in turn on the calling thread.
            propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:DbComm")>  _
Public Class hisdatainsert
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' hisdatainsert holds one sample: a time, its milliseconds and a Double value. It has the same
    ''' shape as hisdataraw but is a distinct XML type, so one cannot be deserialized as the other.
    ''' </summary>
    Private tTimeField As Date
    
    ''' <summary>
    ''' As in alarminfo, milliseconds are a separate Short element next to the Date.
    ''' </summary>
    Private shMilliField As Short
    
    ''' <summary>
    ''' dbVal is a Double, so values such as NaN or infinity are accepted and passed to the
    ''' serializer unchanged.
    ''' </summary>
    Private dbValField As Double
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property tTime() As Date
        Get
            Return Me.tTimeField
        End Get
        Set
            Me.tTimeField = value
            Me.RaisePropertyChanged("tTime")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
    Public Property shMilli() As Short
        Get
            Return Me.shMilliField
        End Get
        Set
            Me.shMilliField = value
            Me.RaisePropertyChanged("shMilli")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
    Public Property dbVal() As Double
        Get
            Return Me.dbValField
        End Get
        Set
            Me.dbValField = value
            Me.RaisePropertyChanged("dbVal")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' Same local-copy pattern as alarminfo.RaisePropertyChanged, so concurrent unsubscribing
        ' cannot leave a Nothing delegate to be called.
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
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:DbComm")>  _
Public Class hisdataraw
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' hisdataraw is a Date, millisecond and Double triple that a caller reads back from the
    ''' service. Element order is time, milliseconds, value.
    ''' </summary>
    Private tTimeField As Date
    
    Private shMilliField As Short
    
    ''' <summary>
    ''' The value element is named dbVal and always carries a Double, unlike the variant Item in
    ''' tagpardata.
    ''' </summary>
    Private dbValField As Double
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property tTime() As Date
        Get
            Return Me.tTimeField
        End Get
        Set
            Me.tTimeField = value
            Me.RaisePropertyChanged("tTime")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
    Public Property shMilli() As Short
        Get
            Return Me.shMilliField
        End Get
        Set
            Me.shMilliField = value
            Me.RaisePropertyChanged("shMilli")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
    Public Property dbVal() As Double
        Get
            Return Me.dbValField
        End Get
        Set
            Me.dbValField = value
            Me.RaisePropertyChanged("dbVal")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' A null delegate here means no listeners, and the setters still store their values.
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
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:DbComm")>  _
Public Class hisdatarawreq
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' hisdatarawreq asks for raw history of one tag parameter within a time window. Start and end
    ''' are stored independently, so a start later than the end is not rejected here.
    ''' </summary>
    Private tStartTimeField As Date
    
    Private tEndTimeField As Date
    
    ''' <summary>
    ''' Identifies the tag with the same 64-bit id type used by alarminfo.lTagId and
    ''' tagpardata.lTagId.
    ''' </summary>
    Private lTagIdField As Long
    
    ''' <summary>
    ''' shParId is a Short and pairs with lTagId to select one parameter of the tag, matching
    ''' tagpardata.shParId.
    ''' </summary>
    Private shParIdField As Short
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property tStartTime() As Date
        Get
            Return Me.tStartTimeField
        End Get
        Set
            Me.tStartTimeField = value
            Me.RaisePropertyChanged("tStartTime")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
    Public Property tEndTime() As Date
        Get
            Return Me.tEndTimeField
        End Get
        Set
            Me.tEndTimeField = value
            Me.RaisePropertyChanged("tEndTime")
        End Set
    End Property
    
    '''<remarks/>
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
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
    Public Property shParId() As Short
        Get
            Return Me.shParIdField
        End Get
        Set
            Me.shParIdField = value
            Me.RaisePropertyChanged("shParId")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' Same null-safe raise as the other classes.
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
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:DbComm")>  _
Public Class hisdatareq
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' hisdatareq carries a time window plus a Long count, and no tag id. Start and end have the
    ''' same independent, unchecked storage as in hisdatarawreq.
    ''' </summary>
    Private tStartTimeField As Date
    
    Private tEndTimeField As Date
    
    ''' <summary>
    ''' lHisCount is a Long, so negative numbers and zero are accepted by the setter as given.
    ''' </summary>
    Private lHisCountField As Long
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property tStartTime() As Date
        Get
            Return Me.tStartTimeField
        End Get
        Set
            Me.tStartTimeField = value
            Me.RaisePropertyChanged("tStartTime")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
    Public Property tEndTime() As Date
        Get
            Return Me.tEndTimeField
        End Get
        Set
            Me.tEndTimeField = value
            Me.RaisePropertyChanged("tEndTime")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
    Public Property lHisCount() As Long
        Get
            Return Me.lHisCountField
        End Get
        Set
            Me.lHisCountField = value
            Me.RaisePropertyChanged("lHisCount")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' Same local-copy pattern; the event is skipped when nothing is subscribed.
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
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:DbComm")>  _
Public Class tagpardata
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' tagpardata addresses a value by tag id and parameter id and carries the value with a
    ''' declared kind.
    ''' </summary>
    Private lTagIdField As Long
    
    Private shParIdField As Short
    
    ''' <summary>
    ''' emvaltype is serialized from the valtype enum as the member's name. It is stored separately
    ''' from Item, and no code here checks that the two agree.
    ''' </summary>
    Private emvaltypeField As valtype
    
    ''' <summary>
    ''' Holds a boxed Long, Double or String. The XmlElement attributes on Item map each of these
    ''' types to its own element name.
    ''' </summary>
    Private itemField As Object
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property lTagId() As Long
        Get
            Return Me.lTagIdField
        End Get
        Set
            Me.lTagIdField = value
            Me.RaisePropertyChanged("lTagId")
        End Set
    End Property
    
    '''<remarks/>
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
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
    Public Property emvaltype() As valtype
        Get
            Return Me.emvaltypeField
        End Get
        Set
            Me.emvaltypeField = value
            Me.RaisePropertyChanged("emvaltype")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("dbVal", GetType(Double), Order:=3),  _
     System.Xml.Serialization.XmlElementAttribute("szVal", GetType(String), IsNullable:=True, Order:=3),  _
     System.Xml.Serialization.XmlElementAttribute("lVal", GetType(Long), Order:=3)>  _
    Public Property Item() As Object
        Get
            ' After deserialization, the element name picks the type: <lVal>7</lVal> yields a
            ' boxed Long 7, <dbVal>7</dbVal> yields a boxed Double 7.0, and <szVal> yields a
            ' String.
            Return Me.itemField
        End Get
        Set
            ' The setter accepts any object, but XmlSerializer can write only Long, Double or
            ' String here; any other type makes serialization throw InvalidOperationException. For
            ' example, Item = 5 boxes an Integer and fails to serialize, while Item = 5L becomes
            ' <lVal>5</lVal>.
            Me.itemField = value
            Me.RaisePropertyChanged("Item")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' Same guarded raise as the other records.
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
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:DbComm")>  _
Public Class realtimedata
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' realtimedata is a bare value with its kind, with no tag or parameter id, so the caller must
    ''' know from context which item it describes.
    ''' </summary>
    Private emvaltypeField As valtype
    
    ''' <summary>
    ''' Like tagpardata.Item, this holds a boxed Long, Double or String, and the runtime type
    ''' chooses the element name when writing.
    ''' </summary>
    Private itemField As Object
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property emvaltype() As valtype
        Get
            Return Me.emvaltypeField
        End Get
        Set
            Me.emvaltypeField = value
            Me.RaisePropertyChanged("emvaltype")
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("lVal", GetType(Long), Order:=1),  _
     System.Xml.Serialization.XmlElementAttribute("dbVal", GetType(Double), Order:=1),  _
     System.Xml.Serialization.XmlElementAttribute("szVal", GetType(String), IsNullable:=True, Order:=1)>  _
    Public Property Item() As Object
        Get
            ' Callers must test the runtime type (TypeOf Item Is Long, Double or String) before
            ' converting, because emvaltype is not guaranteed to match it.
            Return Me.itemField
        End Get
        Set
            ' Any other runtime type, such as Integer or Single, is stored without complaint but
            ' makes the serializer throw InvalidOperationException when it writes this object.
            Me.itemField = value
            Me.RaisePropertyChanged("Item")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' The copied delegate is invoked only when it is not Nothing, as in every class in this
        ' file.
        Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
        If (Not (propertyChanged) Is Nothing) Then
            propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
