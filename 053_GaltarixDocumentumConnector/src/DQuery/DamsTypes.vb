Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace DQuery
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum AspectIntentModifier
        
        '''<remarks/>
        ATTACH
        
        '''<remarks/>
        DETACH
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum CacheStrategyType
        
        '''<remarks/>
        DEFAULT_CACHE_STRATEGY
        
        '''<remarks/>
        BASIC_FILE_CACHE_STRATEGY
        
        '''<remarks/>
        BASIC_MEMORY_CACHE_STRATEGY
        
        '''<remarks/>
        NO_CACHE_STRATEGY
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ClusteringRange
        
        '''<remarks/>
        LOW
        
        '''<remarks/>
        MEDIUM
        
        '''<remarks/>
        HIGH
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum Condition
        
        '''<remarks/>
        UNDEFINED
        
        '''<remarks/>
        EQUAL
        
        '''<remarks/>
        NOT_EQUAL
        
        '''<remarks/>
        GREATER_THAN
        
        '''<remarks/>
        LESS_THAN
        
        '''<remarks/>
        GREATER_EQUAL
        
        '''<remarks/>
        LESS_EQUAL
        
        '''<remarks/>
        BEGINS_WITH
        
        '''<remarks/>
        CONTAINS
        
        '''<remarks/>
        DOES_NOT_CONTAIN
        
        '''<remarks/>
        ENDS_WITH
        
        '''<remarks/>
        [IN]
        
        '''<remarks/>
        NOT_IN
        
        '''<remarks/>
        BETWEEN
        
        '''<remarks/>
        IS_NULL
        
        '''<remarks/>
        IS_NOT_NULL
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ContentIntentModifier
        
        '''<remarks/>
        [SET]
        
        '''<remarks/>
        INSERT
        
        '''<remarks/>
        REMOVE
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ContentRegistryOption
        
        '''<remarks/>
        IMPLIED
        
        '''<remarks/>
        UNREGISTERED
        
        '''<remarks/>
        REGISTERED_AS_VIEWED
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ContentTransferMode
        
        '''<remarks/>
        BASE64
        
        '''<remarks/>
        MTOM
        
        '''<remarks/>
        UCF
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schema.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum DataType
        
        '''<remarks/>
        [STRING]
        
        '''<remarks/>
        [SHORT]
        
        '''<remarks/>
        [INTEGER]
        
        '''<remarks/>
        [LONG]
        
        '''<remarks/>
        [DOUBLE]
        
        '''<remarks/>
        [DATE]
        
        '''<remarks/>
        [BOOLEAN]
        
        '''<remarks/>
        OBJECT_ID
        
        '''<remarks/>
        CUSTOM
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum DeleteVersionStrategy
        
        '''<remarks/>
        IMPLIED
        
        '''<remarks/>
        SELECTED_VERSIONS
        
        '''<remarks/>
        UNUSED_VERSIONS
        
        '''<remarks/>
        ALL_VERSIONS
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum DepthFilter
        
        '''<remarks/>
        [SINGLE]
        
        '''<remarks/>
        SPECIFIED
        
        '''<remarks/>
        UNLIMITED
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ExpressionSetOperator
        
        '''<remarks/>
        [AND]
        
        '''<remarks/>
        [OR]
    End Enum
End Namespace
