' Defines the data classes that XmlSerializer maps to elements in the "urn:DbComm" namespace, with
' each class reporting edits through INotifyPropertyChanged. Each property setter stores its value
' and then raises PropertyChanged with the property's own name, so bound listeners refresh after
' any assignment. tagpardataex carries a tag-parameter name, a value type and one value, and the
' value's element name is chosen from its runtime type.
Option Strict On
Option Explicit On



<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:DbComm")>  _
Partial Public Class GetServiceVer
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' The attribute applies to the event's delegate field, so subscribers are left out when the
    ''' object goes through serialization that honours Serializable.
    ''' </summary>
    <System.NonSerializedAttribute()>  _
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Me is the sender; with no handler attached, RaiseEvent does nothing.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:DbComm")>  _
Partial Public Class tagpardataex
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' The setters raise PropertyChanged even when the new value equals the stored one.
    ''' </summary>
    Private szLongTagParNameField As String
    
    Private emvaltypeField As valtype
    
    Private itemField As Object
    
    <System.NonSerializedAttribute()>  _
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' IsNullable makes a Nothing name serialize as an element marked xsi:nil instead of being left
    ''' out, and Order fixes its place in the sequence.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
    Public Property szLongTagParName() As String
        Get
            Return Me.szLongTagParNameField
        End Get
        Set
            Me.szLongTagParNameField = value
            Me.RaisePropertyChanged("szLongTagParName")
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
    Public Property emvaltype() As valtype
        Get
            Return Me.emvaltypeField
        End Get
        Set
            Me.emvaltypeField = value
            Me.RaisePropertyChanged("emvaltype")
        End Set
    End Property
    
    ''' <summary>
    ''' XmlSerializer picks the element from Item's runtime type: Long writes lVal, Double writes
    ''' dbVal, String writes szVal; for example 3.5 becomes dbVal. On reading, the element name
    ''' decides which type is stored.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("lVal", GetType(Long), Order:=2),  _
     System.Xml.Serialization.XmlElementAttribute("dbVal", GetType(Double), Order:=2),  _
     System.Xml.Serialization.XmlElementAttribute("szVal", GetType(String), IsNullable:=true, Order:=2)>  _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set
            ' Any Object is accepted here; a type outside the three listed, such as Integer, fails
            ' only when the object is serialized.
            Me.itemField = value
            Me.RaisePropertyChanged("Item")
        End Set
    End Property
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
