' Accumulates per-batch counters: six plain integer tallies for pages scanned, deleted and
' replaced, documents created and deleted, and form type changes. Keystroke and completion stats
' live in FormTypeStatCache objects, one for loose pages and one per form type ID in a dictionary.
' Callers push increments through the Add methods and read totals back through the matching Get
' methods. Per-form-type calls all go through getFormTypeStats, and Clear, also run by the
' constructor, resets everything.
Option Compare Text
Option Explicit On
Option Infer On

Public Class BatchStatCache
   Private m_lPagesScanned As Integer
   Private m_lPagesDeleted As Integer
   Private m_lDocumentsCreated As Integer
   Private m_lDocumentsDeleted As Integer
   Private m_lFormTypesChanged As Integer
   Private m_lPagesReplaced As Integer
   ''' <summary>
   ''' Holds stats for pages not tied to a form type; Clear empties it in place rather than
   ''' replacing it.
   ''' </summary>
   Private m_LoosePageCache As New FormTypeStatCache()
   Private m_oFormTypesCache As New Dictionary(Of Integer, FormTypeStatCache)

   Public Sub New()
      Clear()
   End Sub

   Public Sub Clear()
      m_lPagesScanned = 0
      m_lPagesDeleted = 0
      m_lDocumentsCreated = 0
      m_lDocumentsDeleted = 0
      m_lFormTypesChanged = 0
      m_lPagesReplaced = 0
      m_LoosePageCache.Clear()
      ' Replacing the dictionary discards every per-form-type entry rather than zeroing each one.
      m_oFormTypesCache = Nothing
      m_oFormTypesCache = New Dictionary(Of Integer, FormTypeStatCache)
   End Sub

   ''' <summary>
   ''' Each Add method adds its argument (1 by default) with no range check, so a negative count
   ''' lowers the total: three AddPagesScanned() calls then AddPagesScanned(-2) leave 1.
   ''' </summary>
   Public Sub AddPagesScanned(Optional ByVal lPagesScanned As Integer = 1)
      m_lPagesScanned += lPagesScanned
   End Sub

   Public Sub AddPagesDeleted(Optional ByVal lPagesDeleted As Integer = 1)
      m_lPagesDeleted += lPagesDeleted
   End Sub

   Public Sub AddDocumentsCreated(Optional ByVal lDocumentsCreated As Integer = 1)
      m_lDocumentsCreated += lDocumentsCreated
   End Sub

   Public Sub AddDocumentsDeleted(Optional ByVal lDocumentsDeleted As Integer = 1)
      m_lDocumentsDeleted += lDocumentsDeleted
   End Sub

   Public Sub AddFormTypesChanged(Optional ByVal lFormTypesChanged As Integer = 1)
      m_lFormTypesChanged += lFormTypesChanged
   End Sub

   Public Sub AddPagesReplaced(Optional ByVal lPagesReplaced As Integer = 1)
      m_lPagesReplaced += lPagesReplaced
   End Sub

   Public Sub AddFormTypeKeystrokes(ByVal lFormTypeID As Integer, ByVal ksType As FormTypeStatCache.KeystrokeTypes, ByVal lCount As Integer)
      getFormTypeStats(lFormTypeID).AddKeystrokes(ksType, lCount)
   End Sub

   Public Sub AddLoosePageKeystrokes(ByVal ksType As FormTypeStatCache.KeystrokeTypes, ByVal lCount As Integer)
      m_LoosePageCache.AddKeystrokes(ksType, lCount)
   End Sub

   Public Sub AddCompletedDocs(ByVal lFormTypeID As Integer, ByVal lCompletedDocuments As Integer)
      getFormTypeStats(lFormTypeID).AddCompletedDocs(lCompletedDocuments)
   End Sub

   Public Sub AddCompletedPages(ByVal lFormTypeID As Integer, ByVal lCompletedPages As Integer)
      getFormTypeStats(lFormTypeID).AddCompletedPages(lCompletedPages)
   End Sub

   Public Sub AddCompletedLoosePages(ByVal lCompletedPages As Integer)
      m_LoosePageCache.AddCompletedPages(lCompletedPages)
   End Sub

   Public Function GetPagesScanned() As Integer
      Return m_lPagesScanned
   End Function

   Public Function GetPagesDeleted() As Integer
      Return m_lPagesDeleted
   End Function

   Public Function GetDocumentsCreated() As Integer
      Return m_lDocumentsCreated
   End Function

   Public Function GetDocumentsDeleted() As Integer
      Return m_lDocumentsDeleted
   End Function

   Public Function GetFormTypesChanged() As Integer
      Return m_lFormTypesChanged
   End Function

   Public Function GetPagesReplaced() As Integer
      Return m_lPagesReplaced
   End Function

   ''' <summary>
   ''' Reading an ID that was never written still goes through getFormTypeStats, so it adds a new
   ''' empty entry for that ID before returning its value.
   ''' </summary>
   Public Function GetFormTypeKeystrokes(ByVal lFormTypeID As Integer, ByVal ksType As FormTypeStatCache.KeystrokeTypes) As Integer
      Return getFormTypeStats(lFormTypeID).GetKeystrokes(ksType)
   End Function

   Public Function GetLoosePageKeystrokes(ByVal ksType As FormTypeStatCache.KeystrokeTypes) As Integer
      Return m_LoosePageCache.GetKeystrokes(ksType)
   End Function

   Public Function GetCompletedDocs(ByVal lFormTypeID As Integer) As Integer
      Return getFormTypeStats(lFormTypeID).GetCompletedDocs()
   End Function

   Public Function GetCompletedPages(ByVal lFormTypeID As Integer) As Integer
      Return getFormTypeStats(lFormTypeID).GetCompletedPages()
   End Function

   Public Function GetCompletedLoosePages() As Integer
      Return m_LoosePageCache.GetCompletedPages()
   End Function

   ''' <summary>
   ''' Lookup-or-create: returns the cache stored for the ID, or adds a new FormTypeStatCache under
   ''' it and returns that, so any integer ID works without prior setup.
   ''' </summary>
   Private Function getFormTypeStats(ByVal lFormTypeID As Integer) As FormTypeStatCache
      Dim oFormTypeCache As FormTypeStatCache

      If m_oFormTypesCache.ContainsKey(lFormTypeID) Then
         oFormTypeCache = m_oFormTypesCache(lFormTypeID)
      Else
         oFormTypeCache = New FormTypeStatCache()
         m_oFormTypesCache.Add(lFormTypeID, oFormTypeCache)
      End If

      Return oFormTypeCache
   End Function
End Class
