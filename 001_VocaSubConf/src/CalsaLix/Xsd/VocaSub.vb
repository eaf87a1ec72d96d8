' Maps an XML document with root element VocaSub onto objects that
' System.Xml.Serialization.XmlSerializer can read and write: the root holds one AddOn group of
' boolean switches, one SetVal group of small integer settings, and a Release boolean. Each value
' lives in a public field that carries the XML mapping, while a same-named property marked
' XmlIgnore gives ordinary access, so the serializer handles each value exactly once, through the
' field. Every value field is paired with an XxxSpecified flag that XmlSerializer checks before
' writing the element. Every setter raises its flag and every constructor raises all of them, so a
' new object writes every element, even those still false or 0.
Namespace CalsaLix.Xsd

''' <summary>
''' Root type of the document; XmlRoot fixes the outer element name as VocaSub, and IsNullable false
''' means the root is never written as an xsi:nil element.
''' </summary>
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute([ElementName]:="VocaSub", IsNullable:=false)>  _
Public Class VocaSub
    
    ''' <summary>
    ''' Raw storage that XmlSerializer reads and writes directly, which is why it must stay public;
    ''' EditorBrowsable Advanced only hides it from code completion and does not limit access.
    ''' IsNullable false means a Nothing value is left out of the output instead of being written as
    ''' a nil element.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlElementAttribute(Type:=GetType(AddOn), [ElementName]:="AddOn", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified)>  _
    Public __AddOn As AddOn
    
    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(SetVal), [ElementName]:="SetVal", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __SetVal As SetVal
    
    ''' <summary>
    ''' Written as the XSD boolean text form, so False and True appear as "false" and "true".
    ''' Whether it is written at all is decided by __ReleaseSpecified below, not by its value.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([ElementName]:="Release", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __Release As Boolean
    
    ''' <summary>
    ''' Found by name, as the member name plus "Specified": XmlSerializer writes Release only while
    ''' this is True and sets it to True when it reads a Release element. It is marked XmlIgnore so
    ''' that it is never written as an element itself.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __ReleaseSpecified As Boolean
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property AddOn() As AddOn
        Get
            ' Lazy creation means reading AddOn never returns Nothing, but it also means a plain
            ' read leaves an empty AddOn in place. The next serialization then writes an AddOn
            ' element with all seven children, each false, because the AddOn constructor marks
            ' them all as specified.
            If Me.__AddOn Is Nothing Then Me.__AddOn = New AddOn()
            Return Me.__AddOn
        End Get
        Set
            ' Assigning Nothing is allowed and removes the AddOn element from the next output; a
            ' later read of the property creates a fresh empty group again.
            Me.__AddOn = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property SetVal() As SetVal
        Get
            ' Same lazy pattern as AddOn: after any read, a SetVal element with all ten children
            ' at 0 will be written.
            If Me.__SetVal Is Nothing Then Me.__SetVal = New SetVal()
            Return Me.__SetVal
        End Get
        Set
            Me.__SetVal = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property Release() As Boolean
        Get
            Return Me.__Release
        End Get
        Set
            Me.__Release = value
            ' Raising the flag on every assignment, even to False, makes the element appear in the
            ' output. Without it, a value set in code could be dropped on write whenever the flag
            ' had been cleared elsewhere.
            Me.__ReleaseSpecified = true
        End Set
    End Property
    
    Public Sub New()
        MyBase.New
        ' Starts with the flag raised, so a new VocaSub writes Release as false unless code clears
        ' __ReleaseSpecified. Because the flag is already True before XmlSerializer fills the
        ' object, it still reads True after loading a document that had no Release element.
        Me.__ReleaseSpecified = true
    End Sub
End Class

''' <summary>
''' XmlType sets the schema type name only; the element name AddOn comes from the XmlElement on
''' VocaSub.__AddOn.
''' </summary>
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="AddOn")>  _
Public Class AddOn
    
    ''' <summary>
    ''' Like every value in this group, this is a boolean whose element is written only while its
    ''' paired Specified flag is True.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([ElementName]:="POR_Add", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __POR_Add As Boolean
    
    ''' <summary>
    ''' Same Specified convention as in VocaSub: XmlSerializer matches it by name to __POR_Add, so
    ''' renaming either field alone breaks the pairing and the element is then always written.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __POR_AddSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute([ElementName]:="PIT_UP_Add", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __PIT_UP_Add As Boolean
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __PIT_UP_AddSpecified As Boolean
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlElementAttribute([ElementName]:="PIT_VIB_Add", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean")>  _
    Public __PIT_VIB_Add As Boolean
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public __PIT_VIB_AddSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute([ElementName]:="DYN_UP_Add", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __DYN_UP_Add As Boolean
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __DYN_UP_AddSpecified As Boolean
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlElementAttribute([ElementName]:="EDI_VIB_Add", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean")>  _
    Public __EDI_VIB_Add As Boolean
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __EDI_VIB_AddSpecified As Boolean
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlElementAttribute([ElementName]:="PHRASE_FIRST_LAST_Add", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean")>  _
    Public __PHRASE_FIRST_LAST_Add As Boolean
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public __PHRASE_FIRST_LAST_AddSpecified As Boolean
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlElementAttribute([ElementName]:="DEFAULT_VAL_Add", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean")>  _
    Public __DEFAULT_VAL_Add As Boolean
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __DEFAULT_VAL_AddSpecified As Boolean
    
    ''' <summary>
    ''' Each property in AddOn follows one pattern: the getter returns the field as is, and the
    ''' setter stores the value and raises the matching Specified flag so the element is written.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property POR_Add() As Boolean
        Get
            Return Me.__POR_Add
        End Get
        Set
            Me.__POR_Add = value
            Me.__POR_AddSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property PIT_UP_Add() As Boolean
        Get
            Return Me.__PIT_UP_Add
        End Get
        Set
            Me.__PIT_UP_Add = value
            Me.__PIT_UP_AddSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property PIT_VIB_Add() As Boolean
        Get
            Return Me.__PIT_VIB_Add
        End Get
        Set
            Me.__PIT_VIB_Add = value
            Me.__PIT_VIB_AddSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property DYN_UP_Add() As Boolean
        Get
            Return Me.__DYN_UP_Add
        End Get
        Set
            Me.__DYN_UP_Add = value
            Me.__DYN_UP_AddSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property EDI_VIB_Add() As Boolean
        Get
            Return Me.__EDI_VIB_Add
        End Get
        Set
            Me.__EDI_VIB_Add = value
            Me.__EDI_VIB_AddSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property PHRASE_FIRST_LAST_Add() As Boolean
        Get
            Return Me.__PHRASE_FIRST_LAST_Add
        End Get
        Set
            Me.__PHRASE_FIRST_LAST_Add = value
            Me.__PHRASE_FIRST_LAST_AddSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property DEFAULT_VAL_Add() As Boolean
        Get
            Return Me.__DEFAULT_VAL_Add
        End Get
        Set
            Me.__DEFAULT_VAL_Add = value
            Me.__DEFAULT_VAL_AddSpecified = true
        End Set
    End Property
    
    ''' <summary>
    ''' Raises all seven flags, so a default AddOn serializes seven elements, each "false". Clearing
    ''' a flag afterwards is the only way to omit one of them. After deserialization the flags
    ''' cannot show which elements were missing from the input, because they start out True.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.__POR_AddSpecified = true
        Me.__PIT_UP_AddSpecified = true
        Me.__PIT_VIB_AddSpecified = true
        Me.__DYN_UP_AddSpecified = true
        Me.__EDI_VIB_AddSpecified = true
        Me.__PHRASE_FIRST_LAST_AddSpecified = true
        Me.__DEFAULT_VAL_AddSpecified = true
    End Sub
End Class

''' <summary>
''' Holds the numeric settings; each value has the same field, Specified flag and property
''' arrangement as AddOn, with Byte or SByte storage in place of Boolean.
''' </summary>
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="SetVal")>  _
Public Class SetVal
    
    ''' <summary>
    ''' XSD unsignedByte matches Byte, covering 0 to 255. An input value outside that range, for
    ''' example 300, fails to convert and makes deserialization throw.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlElementAttribute([ElementName]:="DYN_DEF_VAL", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="unsignedByte")>  _
    Public __DYN_DEF_VAL As Byte
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public __DYN_DEF_VALSpecified As Boolean
    
    ''' <summary>
    ''' Same unsignedByte mapping as DYN_DEF_VAL; a default object writes it as "0".
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlElementAttribute([ElementName]:="PBS_VAL", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="unsignedByte")>  _
    Public __PBS_VAL As Byte
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __PBS_VALSpecified As Boolean
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlElementAttribute([ElementName]:="POR_UP_VAL", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="unsignedByte")>  _
    Public __POR_UP_VAL As Byte
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public __POR_UP_VALSpecified As Boolean
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlElementAttribute([ElementName]:="POR_DN_VAL", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="unsignedByte")>  _
    Public __POR_DN_VAL As Byte
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public __POR_DN_VALSpecified As Boolean
    
    ''' <summary>
    ''' Still unsignedByte; the FIRST and LAST pair are independent fields with no check tying one
    ''' to the other.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlElementAttribute([ElementName]:="ACCENT_MERO_FIRST", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="unsignedByte")>  _
    Public __ACCENT_MERO_FIRST As Byte
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public __ACCENT_MERO_FIRSTSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute([ElementName]:="ACCENT_MERO_LAST", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="unsignedByte"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __ACCENT_MERO_LAST As Byte
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __ACCENT_MERO_LASTSpecified As Boolean
    
    ''' <summary>
    ''' XSD byte is signed, which is why this field is SByte: the range is -128 to 127. For example,
    ''' -5 is written as "-5", while an input of 200 does not fit and deserialization throws.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlElementAttribute([ElementName]:="DYN_CHG_FIRST_VAL", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="byte")>  _
    Public __DYN_CHG_FIRST_VAL As SByte
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public __DYN_CHG_FIRST_VALSpecified As Boolean
    
    ''' <summary>
    ''' Signed like DYN_CHG_FIRST_VAL. These two are the only SByte values in SetVal, so code that
    ''' copies values between fields must not assume a Byte here.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlElementAttribute([ElementName]:="DYN_CHG_LAST_VAL", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="byte")>  _
    Public __DYN_CHG_LAST_VAL As SByte
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __DYN_CHG_LAST_VALSpecified As Boolean
    
    ''' <summary>
    ''' Back to unsignedByte, 0 to 255; the LONG and SHORT fields are stored separately and nothing
    ''' enforces any order between them.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlElementAttribute([ElementName]:="PIT_VIB_Y2_LONG", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="unsignedByte")>  _
    Public __PIT_VIB_Y2_LONG As Byte
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __PIT_VIB_Y2_LONGSpecified As Boolean
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlElementAttribute([ElementName]:="PIT_VIB_Y2_SHORT", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="unsignedByte")>  _
    Public __PIT_VIB_Y2_SHORT As Byte
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public __PIT_VIB_Y2_SHORTSpecified As Boolean
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property DYN_DEF_VAL() As Byte
        Get
            Return Me.__DYN_DEF_VAL
        End Get
        Set
            Me.__DYN_DEF_VAL = value
            ' As in every setter here, the flag goes up even when the new value equals the old one
            ' or is 0, so the element is written after any assignment.
            Me.__DYN_DEF_VALSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property PBS_VAL() As Byte
        Get
            Return Me.__PBS_VAL
        End Get
        Set
            Me.__PBS_VAL = value
            Me.__PBS_VALSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property POR_UP_VAL() As Byte
        Get
            Return Me.__POR_UP_VAL
        End Get
        Set
            Me.__POR_UP_VAL = value
            Me.__POR_UP_VALSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property POR_DN_VAL() As Byte
        Get
            Return Me.__POR_DN_VAL
        End Get
        Set
            Me.__POR_DN_VAL = value
            Me.__POR_DN_VALSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ACCENT_MERO_FIRST() As Byte
        Get
            Return Me.__ACCENT_MERO_FIRST
        End Get
        Set
            Me.__ACCENT_MERO_FIRST = value
            Me.__ACCENT_MERO_FIRSTSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ACCENT_MERO_LAST() As Byte
        Get
            Return Me.__ACCENT_MERO_LAST
        End Get
        Set
            Me.__ACCENT_MERO_LAST = value
            Me.__ACCENT_MERO_LASTSpecified = true
        End Set
    End Property
    
    ''' <summary>
    ''' Exposes the signed value unchanged. A caller working with Integer must keep the value within
    ''' -128 to 127, or the Visual Basic conversion to SByte throws an overflow error before this
    ''' setter runs.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property DYN_CHG_FIRST_VAL() As SByte
        Get
            Return Me.__DYN_CHG_FIRST_VAL
        End Get
        Set
            Me.__DYN_CHG_FIRST_VAL = value
            Me.__DYN_CHG_FIRST_VALSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property DYN_CHG_LAST_VAL() As SByte
        Get
            Return Me.__DYN_CHG_LAST_VAL
        End Get
        Set
            Me.__DYN_CHG_LAST_VAL = value
            Me.__DYN_CHG_LAST_VALSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property PIT_VIB_Y2_LONG() As Byte
        Get
            Return Me.__PIT_VIB_Y2_LONG
        End Get
        Set
            Me.__PIT_VIB_Y2_LONG = value
            Me.__PIT_VIB_Y2_LONGSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property PIT_VIB_Y2_SHORT() As Byte
        Get
            Return Me.__PIT_VIB_Y2_SHORT
        End Get
        Set
            Me.__PIT_VIB_Y2_SHORT = value
            Me.__PIT_VIB_Y2_SHORTSpecified = true
        End Set
    End Property
    
    ''' <summary>
    ''' Raises all ten flags, so a default SetVal writes ten elements, each "0". As in AddOn, the
    ''' flags start out True, so after loading a document they cannot tell an absent element from
    ''' one that held 0.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.__DYN_DEF_VALSpecified = true
        Me.__PBS_VALSpecified = true
        Me.__POR_UP_VALSpecified = true
        Me.__POR_DN_VALSpecified = true
        Me.__ACCENT_MERO_FIRSTSpecified = true
        Me.__ACCENT_MERO_LASTSpecified = true
        Me.__DYN_CHG_FIRST_VALSpecified = true
        Me.__DYN_CHG_LAST_VALSpecified = true
        Me.__PIT_VIB_Y2_LONGSpecified = true
        ' The flags are set only here and in the setters; nothing in these classes clears them, so
        ' omitting an element on write requires outside code to set the raw Specified field to
        ' False.
        Me.__PIT_VIB_Y2_SHORTSpecified = true
    End Sub
End Class

End Namespace
