' Holds integer constants for user and group profile screens; each is a literal hex value equal to
' the private base HIDD_OFFSET plus a consecutive step from 25440 to 25454.
Option Strict Off
Option Explicit On

#Region "Resources constants"

Module Resources

    ''' <summary>
    ''' Being private, this base is not used by any public constant; each one repeats the base
    ''' inside its own hex literal, so changing this value alone moves none of them.
    ''' </summary>
    Private Const HIDD_OFFSET As Integer = &H20000 'Base help string id resource(128*1024)
    ''' <summary>
    ''' &amp;H26360 splits as &amp;H20000 + &amp;H6360, that is 131072 + 25440 = 156512; each
    ''' following constant adds one.
    ''' </summary>
    Public Const HIDD_USER_PROFILES_SETUP As Integer = &H26360      ' 156512 ' = HIDD_OFFSET + 25440
    Public Const HIDD_USER_PROFILES_PROPERTIES_GENERAL As Integer = &H26361         ' 156513 '= HIDD_OFFSET + 25441
    Public Const HIDD_USER_PROFILES_PROPERTIES_BATCH_CLASSES As Integer = &H26362   ' 156514 '= HIDD_OFFSET + 25442
    Public Const HIDD_USER_PROFILES_PROPERTIES_MODULES As Integer = &H26363         ' 156515 '= HIDD_OFFSET + 25443
    Public Const HIDD_USER_PROFILES_PROPERTIES_MEMBERS As Integer = &H26364         ' 156516 '= HIDD_OFFSET + 25444
    Public Const HIDD_USER_PROFILES_ASSIGNED_USERS As Integer = &H26365             ' 156517 '= HIDD_OFFSET + 25445
    Public Const HIDD_USER_PROFILES_ASSIGNED_GROUPS As Integer = &H26366            ' 156518 '= HIDD_OFFSET + 25446
    ''' <summary>
    ''' Group profile ids continue the run directly after the user ids, so inserting a new id in the
    ''' middle means renumbering the later ones to keep every value distinct.
    ''' </summary>
    Public Const HIDD_GROUP_PROFILES_PROPERTIES_GENERAL As Integer = &H26367        ' 156519 '= HIDD_OFFSET + 25447
    Public Const HIDD_GROUP_PROFILES_PROPERTIES_BATCH_CLASSES As Integer = &H26368  ' 156520 '= HIDD_OFFSET + 25448
    Public Const HIDD_GROUP_PROFILES_PROPERTIES_MODULES As Integer = &H26369        ' 156521 '= HIDD_OFFSET + 25449
    Public Const HIDD_GROUP_PROFILES_PROPERTIES_MEMBERS As Integer = &H2636A        ' 156522 '= HIDD_OFFSET + 25450
    Public Const HIDD_USER_PROFILES_LINK As Integer = &H2636B                       ' 156523 '= HIDD_OFFSET + 25451
    Public Const HIDD_USER_PROFILES_LOGIN As Integer = &H2636C                      ' 156524 '= HIDD_OFFSET + 25452
    Public Const HIDD_USER_PROFILES_CHANGE_PASSWORD As Integer = &H2636D            ' 156525 '= HIDD_OFFSET + 25453
    ''' <summary>
    ''' &amp;H2636E is the base plus 25454, the last value in the run; the next free value is
    ''' &amp;H2636F.
    ''' </summary>
    Public Const HIDD_USER_PROFILES_ENABLE_USERPROFILES As Integer = &H2636E        ' 156526 '= HIDD_OFFSET + 25454

End Module

#End Region
