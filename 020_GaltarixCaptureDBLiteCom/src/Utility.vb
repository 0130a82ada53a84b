''' <summary>
''' Converts SDK CustomModule objects into this assembly's COM-visible wrappers, with one factory
''' per type. Each factory returns Nothing for a Nothing argument, so the wrapper constructors,
''' which store the reference unchecked, never receive Nothing from here. RuntimeSession and the
''' collection classes pass every SDK result through these before returning it to COM.
''' </summary>
Friend Module Utility
   ''' <summary>
   ''' The ByRef parameters are only read, never reassigned, so the caller's variable is left as it
   ''' was.
   ''' </summary>
   Public Function CreateBatch(ByRef oNetBatch As Galtarix.Capture.SDK.CustomModule.IBatch) As IBatch
      ' A Nothing argument returns Nothing, so a COM client sees a null reference rather than a
      ' wrapper around nothing. Callers must check the result.
      If Not oNetBatch Is Nothing Then
         Return New Batch(oNetBatch)
      Else
         Return Nothing
      End If
   End Function
   Public Function CreateBatchCollection(ByRef oBatchCollection As Galtarix.Capture.SDK.CustomModule.IBatchCollection) As IBatchCollection
      If Not oBatchCollection Is Nothing Then
         Return New BatchCollection(oBatchCollection)
      Else
         Return Nothing
      End If
   End Function
   ''' <summary>
   ''' ProcessCollection uses this both for Item and for every element of an enumeration snapshot.
   ''' </summary>
   Public Function CreateProcess(ByRef oNetProcess As Galtarix.Capture.SDK.CustomModule.IProcess) As IProcess
      If Not oNetProcess Is Nothing Then
         Return New Process(oNetProcess)
      Else
         Return Nothing
      End If
   End Function
   Public Function CreateProcessCollection(ByRef oNetProcessCollection As Galtarix.Capture.SDK.CustomModule.IProcessCollection) As IProcessCollection
      If Not oNetProcessCollection Is Nothing Then
         Return New ProcessCollection(oNetProcessCollection)
      Else
         Return Nothing
      End If
   End Function

   Public Function CreatePublishedBatchClass(ByRef oNetPublishedBatchClass As Galtarix.Capture.SDK.CustomModule.IPublishedBatchClass) As IPublishedBatchClass
      If Not oNetPublishedBatchClass Is Nothing Then
         Return New PublishedBatchClass(oNetPublishedBatchClass)
      Else
         Return Nothing
      End If
   End Function

   ''' <summary>
   ''' RuntimeSession.PublishedBatchClassCollection uses this. Each call makes a new wrapper, even
   ''' for the same SDK object.
   ''' </summary>
   Public Function CreatePublishedBatchClassCollection(ByRef oNetPublishedBatchClassColl As Galtarix.Capture.SDK.CustomModule.IPublishedBatchClassCollection) As IPublishedBatchClassCollection
      If Not oNetPublishedBatchClassColl Is Nothing Then
         Return New PublishedBatchClassCollection(oNetPublishedBatchClassColl)
      Else
         Return Nothing
      End If
   End Function

   Public Function CreateBatchFieldNamesCollection(ByRef oBatchFieldNamesCollection As Galtarix.Capture.SDK.CustomModule.IBatchFieldNamesCollection) As IBatchFieldNamesCollection
      If Not oBatchFieldNamesCollection Is Nothing Then
         Return New BatchFieldNamesCollection(oBatchFieldNamesCollection)
      Else
         Return Nothing
      End If
   End Function

   Public Function CreateBatchFieldValuesCollection(ByRef oBatchFieldValuesCollection As Galtarix.Capture.SDK.CustomModule.IBatchFieldValuesCollection) As IBatchFieldValuesCollection
      If Not oBatchFieldValuesCollection Is Nothing Then
         Return New BatchFieldValuesCollection(oBatchFieldValuesCollection)
      Else
         Return Nothing
      End If
   End Function

End Module
