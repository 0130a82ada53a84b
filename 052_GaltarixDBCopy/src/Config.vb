Option Compare Text
Option Explicit On
Option Infer On

Imports Galtarix.ACConfiguration.ACConfig

''' <summary>
''' The idea of this module/class is to be a clearing house for mutually exclusive 
''' alternative implementations of functionality. Examples, various work-arounds.
''' Another use is to have one class demonstrate an experimental implementation for
''' testing before propogating out to replace all instances of a deprecated implementation.
''' </summary>
''' <remarks>inpired by code smells - Configuration</remarks>
Friend Module Config
   ''' <summary>
   ''' Names of child elements looked up in the configuration XML.
   ''' </summary>
   Private Const TAG_INDEPENDENTVERIFICATION As String = "IndependentVerification"
   Private Const TAG_BatchCatalogNewEncryption As String = "BatchCatalogNewEncryption"

   ''' <summary>
   ''' Nothing means not read yet; after the first read the value is kept for the life of the
   ''' process.
   ''' </summary>
   Private m_bIndependentVerification As Boolean? = Nothing
   Public ReadOnly Property IsIndependentVerification() As Boolean
      Get
         If Not m_bIndependentVerification.HasValue Then
            Dim oConfig As ACConfiguration.ACConfig = New Galtarix.ACConfiguration.ACConfig
            Dim xml As Galtarix.RENLETEC.Xml.DataElement = New Galtarix.RENLETEC.Xml.DataElement
            oConfig.Initialize("", "")
            xml.SetXmlString(oConfig.Read())
            xml = xml.FindSingleChildElementByName(TAG_INDEPENDENTVERIFICATION)
            ' Defaults to False when the element is missing, its text is not "1", or reading it
            ' throws.
            m_bIndependentVerification = False

            If (Not xml.IsNull()) Then
               Try
                  Dim validate As String = xml.ElementText
                  validate = validate.Trim
                  ' Only "1" after trimming counts as on, so " 1 " is True while "true" or "yes"
                  ' is False.
                  m_bIndependentVerification = String.Compare(validate, "1", True) = 0
               Catch
                  m_bIndependentVerification = False
               End Try
            End If
         End If

         Return m_bIndependentVerification
      End Get
   End Property

   Private m_bBatchCatalogNewEncryption As Boolean? = Nothing
   ''' <summary>
   ''' Reads the configuration on every access, so a changed setting is seen on the next call.
   ''' </summary>
   Public ReadOnly Property IsBatchCatalogNewEncryption() As Boolean
      Get
         Dim oConfig As ACConfiguration.ACConfig = New Galtarix.ACConfiguration.ACConfig
         Dim xml As Galtarix.RENLETEC.Xml.DataElement = New Galtarix.RENLETEC.Xml.DataElement
         oConfig.Initialize("", "")
         xml.SetXmlString(oConfig.Read())
         xml = xml.FindSingleChildElementByName(TAG_BatchCatalogNewEncryption)
         m_bBatchCatalogNewEncryption = False

         If (Not xml.IsNull()) Then
            Try
               ' The setting comes from the Enabled attribute; a missing attribute leaves it
               ' False.
               If xml.AttributeExists("Enabled") Then
                  Dim validate As String = xml.GetStringAttribute("Enabled", "0")
                  validate = validate.Trim
                  m_bBatchCatalogNewEncryption = String.Compare(validate, "1", True) = 0
               End If
            Catch
               m_bBatchCatalogNewEncryption = False
            End Try
         End If

         Return m_bBatchCatalogNewEncryption
      End Get
   End Property

   ''' <summary>
   ''' Builds one group per 1000 items, each shaped " op (where (a, b)) ". With 2500 items the
   ''' groups hold 1000, 1000 and 500. An empty list returns "", and lstExpr must not be Nothing.
   ''' </summary>
   Public Function GenerateSQLInExprList(ByRef lstExpr As List(Of String), ByVal strWhereClause As String, strOperator As String, Optional bRemoveFirstOperator As Boolean = True) As String
      '' the 'in' sub clause in T-SQL is limited to 1000 parameters.
      ''The result returned by this method is a set of zero or more strings.
      ''The conjunction is left up to the calling site


      Dim strig As String = String.Empty
      If lstExpr.Count > 0 Then
         Dim idx As Integer = 0
         Dim sb As String = String.Empty
         Dim bFirst As Boolean = True
         For Each expr As String In lstExpr
            ' Items are joined exactly as given, with no quoting, so callers pass SQL-ready
            ' literals.
            sb = If(String.IsNullOrEmpty(sb), expr, sb + String.Format(", {0}", expr))
            idx += 1
            ''at 1000th one or the end of the list, do substitution.
            If (idx Mod 1000 = 0) AndAlso Not String.IsNullOrEmpty(sb) OrElse idx = lstExpr.Count Then
               ''generate the in list whereclause "Id in (123,456,789)" or " or Id in (123,456,789)"
               If bRemoveFirstOperator Then
                  ' The first group gets a blank operator, giving "  (Id in (1, 2)) ", so the
                  ' result can stand alone.
                  strig += If(bFirst, String.Format(" {0} ({1} ({2})) ", "", strWhereClause, sb), String.Format(" {0} ({1} ({2})) ", strOperator, strWhereClause, sb))
                  bFirst = False
               Else
                  ' Every group carries the operator, for appending to an existing clause.
                  strig += String.Format(" {0} ({1} ({2})) ", strOperator, strWhereClause, sb)
               End If
               ' Resetting starts the next group of up to 1000 items.
               sb = String.Empty
            End If
         Next
      End If
      Return strig
   End Function
End Module
