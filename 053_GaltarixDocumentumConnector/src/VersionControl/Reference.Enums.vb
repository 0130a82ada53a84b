Option Strict On
Option Explicit On


Namespace VersionControl
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum AspectIntentModifier
        
        '''<remarks/>
        ATTACH
        
        '''<remarks/>
        DETACH
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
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
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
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
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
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
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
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
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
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
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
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
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum FormatFilter
        
        '''<remarks/>
        NONE
        
        '''<remarks/>
        SPECIFIED
        
        '''<remarks/>
        ANY
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ListUpdateMethod
        
        '''<remarks/>
        REPLACE
        
        '''<remarks/>
        MERGE
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum ObjectIdentityType
        
        '''<remarks/>
        UNDEFINED
        
        '''<remarks/>
        OBJECT_ID
        
        '''<remarks/>
        OBJECT_KEY
        
        '''<remarks/>
        OBJECT_PATH
        
        '''<remarks/>
        QUALIFICATION
        
        '''<remarks/>
        COMPOSITE_OBJECT_ID
        
        '''<remarks/>
        STRING_URI
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PageFilter
        
        '''<remarks/>
        SPECIFIED
        
        '''<remarks/>
        ANY
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PageModifierFilter
        
        '''<remarks/>
        SPECIFIED
        
        '''<remarks/>
        ANY
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PermissionType
        
        '''<remarks/>
        BASIC
        
        '''<remarks/>
        EXTENDED
        
        '''<remarks/>
        CUSTOM
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PermissionTypeFilter
        
        '''<remarks/>
        NONE
        
        '''<remarks/>
        SPECIFIED
        
        '''<remarks/>
        ANY
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PropertyFilterMode
        
        '''<remarks/>
        NONE
        
        '''<remarks/>
        IMPLIED
        
        '''<remarks/>
        SPECIFIED_BY_INCLUDE
        
        '''<remarks/>
        SPECIFIED_BY_EXCLUDE
        
        '''<remarks/>
        ALL_NON_SYSTEM
        
        '''<remarks/>
        [ALL]
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schema.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum PropertyInfoFilter
        
        '''<remarks/>
        NONE
        
        '''<remarks/>
        NON_INHERITED
        
        '''<remarks/>
        DISPLAY_CONFIG
        
        '''<remarks/>
        [ALL]
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum QualificationValueType
        
        '''<remarks/>
        UNDEFINED
        
        '''<remarks/>
        [STRING]
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum RelationshipIntentModifier
        
        '''<remarks/>
        ADD
        
        '''<remarks/>
        REMOVE
    End Enum
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Enum RelationshipNameFilter
        
        '''<remarks/>
        NONE
        
        '''<remarks/>
        SPECIFIED
        
        '''<remarks/>
        ANY
    End Enum
    
End Namespace
