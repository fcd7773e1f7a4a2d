' Declares four enumerations used as types in exchanges with the web service. XmlSerializer maps
' each one to a schema type in the namespace given by its XmlTypeAttribute, and each value travels
' as its member name.
Option Strict On
Option Explicit On


Namespace FreshPackKiwiService
    
    ''' <summary>
    ''' XmlSerializer writes these members by name, so renaming one changes the XML the service
    ''' reads. The numbers matter only to code that casts integers to this type.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum LabelType As Integer
        
        PackLabel = 0
        
        BaseLabel = 1
        
        GrowerSummary = 2
    End Enum
    
    ''' <summary>
    ''' MasterDataType follows the same rule as LabelType: the XML carries the member name, so a
    ''' name the other side does not declare will not deserialize there.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum MasterDataType As Integer
        
        BinReceipts = 0
        
        BinTipping = 1
        
        Locations = 2
        
        Site = 3
        
        BinTransfer = 4
        
        ConditionChecking = 5
        
        EmptyBinTransfer = 6
        
        LoadoutValidation = 7
        
        BinLotsProductionAreas = 8
        
        Rework = 9
        
        HiCube = 10
        
        AppUsers = 11
        
        PalletValidation = 12
    End Enum
    
    ''' <summary>
    ''' Members are numbered from zero in declaration order, so FORMAT_ONE is 0 and FORMAT_FOUR is
    ''' 3. For example, CType(2, PVIFormat) gives FORMAT_THREE.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum PVIFormat As Integer
        
        FORMAT_ONE = 0
        
        FORMAT_TWO = 1
        
        FORMAT_THREE = 2
        
        FORMAT_FOUR = 3
    End Enum
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum MasterdataSubType As Integer
        
        ''' <summary>
        ''' Zero is the default value of any enum field, so a MasterdataSubType field that is never
        ''' assigned holds None and serializes as None.
        ''' </summary>
        None = 0
        
        BinReceiptLocations = 1
        
        AllLocations = 2
        
        WarmReworkLocations = 3
        
        CoolstoreRooms = 4
    End Enum
    
End Namespace
