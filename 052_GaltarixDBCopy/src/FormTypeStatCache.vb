' Keeps running totals for one form type: completed documents, completed pages, and keystrokes
' split by keystroke kind. Callers add to the totals with the Add methods, read them back with the
' Get methods, and call Clear to reset every count while FormTypeID stays as set.
Option Compare Text
Option Explicit On

Public Class FormTypeStatCache
    Inherits System.Object


#Region "Declarations"
#Region "Constants"
    Private Const leKEYSTROKE_TYPES As Integer = 5
#End Region
#Region "Enums"
    Public Enum KeystrokeTypes
        lektMANUAL
        lektOCR_REPAIR
        lektICR_REPAIR
        lektBC_REPAIR
        lektOMR_REPAIR
    End Enum
#End Region

#Region "Variables"
    Private m_lFormTypeID As Integer
    Private m_lCompletedDocs As Integer
    Private m_lCompletedPages As Integer
    ''' <summary>
    ''' Indexed directly by the KeystrokeTypes value, so lektMANUAL uses slot 0 and lektOMR_REPAIR
    ''' uses slot 4; an upper bound of 5 gives six slots.
    ''' </summary>
    Private m_lKeystrokes(leKEYSTROKE_TYPES) As Integer
#End Region
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Every counter starts at zero through Clear, and FormTypeID is 0 until it is set.
    ''' </summary>
    Public Sub New()
        Clear()
    End Sub
#End Region

#Region "Public Proeprties"
    Public Property FormTypeID() As Integer
        Get
            FormTypeID = m_lFormTypeID
        End Get
        Set(ByVal Value As Integer)
            m_lFormTypeID = Value
        End Set
    End Property
#End Region

#Region "Public Functions"
    Public Sub AddKeystrokes(ByRef ksType As KeystrokeTypes, Optional ByRef lKsCount As Integer = 1)
        Dim lNewSum As Integer

        ' A negative lKsCount lowers the total, so adding 3 and then -1 to lektMANUAL leaves 2.
        lNewSum = m_lKeystrokes(ksType) + lKsCount
        m_lKeystrokes(ksType) = lNewSum

    End Sub

    Public Sub AddCompletedDocs(Optional ByRef lCompletedDocs As Integer = 1)
        Dim lNewSum As Integer

        lNewSum = m_lCompletedDocs + lCompletedDocs
        m_lCompletedDocs = lNewSum

    End Sub

    Public Sub AddCompletedPages(Optional ByRef lCompletedPages As Integer = 1)
        Dim lNewSum As Integer

        lNewSum = m_lCompletedPages + lCompletedPages
        m_lCompletedPages = lNewSum

    End Sub

    Public Function GetKeystrokes(ByRef ksType As KeystrokeTypes) As Integer
        GetKeystrokes = m_lKeystrokes(ksType)
    End Function

    Public Function GetCompletedDocs() As Integer
        GetCompletedDocs = m_lCompletedDocs
    End Function

    Public Function GetCompletedPages() As Integer
        GetCompletedPages = m_lCompletedPages
    End Function

    ''' <summary>
    ''' Zeroes all six keystroke slots and both completed counts but leaves FormTypeID untouched.
    ''' </summary>
    Public Sub Clear()
        Dim lLoopIdx As Integer

        For lLoopIdx = 0 To leKEYSTROKE_TYPES
            m_lKeystrokes(lLoopIdx) = 0
        Next
        m_lCompletedDocs = 0
        m_lCompletedPages = 0

    End Sub
#End Region

End Class
