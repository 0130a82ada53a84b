Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Galtarix.DBCopy.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Key does not contain all fields in SourceTable %1.
        '''</summary>
        Friend ReadOnly Property str10() As String
            Get
                Return ResourceManager.GetString("str10", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Field %2 of table %1 not found in source.
        '''</summary>
        Friend ReadOnly Property str100() As String
            Get
                Return ResourceManager.GetString("str100", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Invalid global variable name %1.
        '''</summary>
        Friend ReadOnly Property str1000() As String
            Get
                Return ResourceManager.GetString("str1000", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Refresh canceled.
        '''</summary>
        Friend ReadOnly Property str102() As String
            Get
                Return ResourceManager.GetString("str102", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Refreshing cache of table %1 from index %2 to %3.
        '''</summary>
        Friend ReadOnly Property str103() As String
            Get
                Return ResourceManager.GetString("str103", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Refreshing cache of table %1 by record.
        '''</summary>
        Friend ReadOnly Property str104() As String
            Get
                Return ResourceManager.GetString("str104", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Too many records in parent table, child (%1) not refreshed.
        '''</summary>
        Friend ReadOnly Property str105() As String
            Get
                Return ResourceManager.GetString("str105", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error while parsing output path.
        '''</summary>
        Friend ReadOnly Property str106() As String
            Get
                Return ResourceManager.GetString("str106", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Duplicate PK for table %1 in %2.
        '''</summary>
        Friend ReadOnly Property str107() As String
            Get
                Return ResourceManager.GetString("str107", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Duplicate key for table %1 in index %2. Row in %3: %4 %5. Row in %6: %7 %8.
        '''</summary>
        Friend ReadOnly Property str108() As String
            Get
                Return ResourceManager.GetString("str108", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Duplicate PK in %1.
        '''</summary>
        Friend ReadOnly Property str11() As String
            Get
                Return ResourceManager.GetString("str11", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Duplicate key for table %1 in index %3. Row in %2: %4 %5.
        '''</summary>
        Friend ReadOnly Property str110() As String
            Get
                Return ResourceManager.GetString("str110", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Null value in non-nullable index %3. Row in %1: %4 %5. Row in %2: %6 %7.
        '''</summary>
        Friend ReadOnly Property str12() As String
            Get
                Return ResourceManager.GetString("str12", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Field %2 of table %1 not found in target database.
        '''</summary>
        Friend ReadOnly Property str122() As String
            Get
                Return ResourceManager.GetString("str122", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Key not found in Target Table %1.
        '''</summary>
        Friend ReadOnly Property str123() As String
            Get
                Return ResourceManager.GetString("str123", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Can&apos;t export records not identifiable by natural key.
        '''</summary>
        Friend ReadOnly Property str13() As String
            Get
                Return ResourceManager.GetString("str13", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Parent mapping not found for child %1 ( %2).
        '''</summary>
        Friend ReadOnly Property str16() As String
            Get
                Return ResourceManager.GetString("str16", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error %1 importing table %2: %3.
        '''</summary>
        Friend ReadOnly Property str2000() As String
            Get
                Return ResourceManager.GetString("str2000", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to %1 objects exported.
        '''</summary>
        Friend ReadOnly Property str2001() As String
            Get
                Return ResourceManager.GetString("str2001", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to %1 objects imported.
        '''</summary>
        Friend ReadOnly Property str2002() As String
            Get
                Return ResourceManager.GetString("str2002", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to OPERATION CANCELED, IMPORTED DATABASE IN INCONSISTENT STATE.
        '''</summary>
        Friend ReadOnly Property str2003() As String
            Get
                Return ResourceManager.GetString("str2003", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Skipping %1: missing key.
        '''</summary>
        Friend ReadOnly Property str2004() As String
            Get
                Return ResourceManager.GetString("str2004", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to (Ambiguous).
        '''</summary>
        Friend ReadOnly Property str2005() As String
            Get
                Return ResourceManager.GetString("str2005", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to %2 of table %1.
        '''</summary>
        Friend ReadOnly Property str2006() As String
            Get
                Return ResourceManager.GetString("str2006", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to %2 in table %1.
        '''</summary>
        Friend ReadOnly Property str2007() As String
            Get
                Return ResourceManager.GetString("str2007", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Project from the Project Database.
        '''</summary>
        Friend ReadOnly Property str2008() As String
            Get
                Return ResourceManager.GetString("str2008", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to DB Library for %1.
        '''</summary>
        Friend ReadOnly Property str2009() As String
            Get
                Return ResourceManager.GetString("str2009", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to CANCELED %1.
        '''</summary>
        Friend ReadOnly Property str2010() As String
            Get
                Return ResourceManager.GetString("str2010", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to %1 %2.
        '''</summary>
        Friend ReadOnly Property str2011() As String
            Get
                Return ResourceManager.GetString("str2011", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to %1 %2 Imported.
        '''</summary>
        Friend ReadOnly Property str2012() As String
            Get
                Return ResourceManager.GetString("str2012", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Line wrapping code for %1.
        '''</summary>
        Friend ReadOnly Property str2013() As String
            Get
                Return ResourceManager.GetString("str2013", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Batch Class %1.
        '''</summary>
        Friend ReadOnly Property str2014() As String
            Get
                Return ResourceManager.GetString("str2014", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Modifying %1.
        '''</summary>
        Friend ReadOnly Property str2015() As String
            Get
                Return ResourceManager.GetString("str2015", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to %1 %2 not imported: user defined field %3 not found in target.
        '''</summary>
        Friend ReadOnly Property str2016() As String
            Get
                Return ResourceManager.GetString("str2016", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Skipping %1. Batch class has been modified outside ClassMod utility. Use CVAssistIni to convert .ini file.
        '''</summary>
        Friend ReadOnly Property str2017() As String
            Get
                Return ResourceManager.GetString("str2017", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to GaltarixApplicationCommunicationPort.
        '''</summary>
        Friend ReadOnly Property str2018() As String
            Get
                Return ResourceManager.GetString("str2018", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Project %1.
        '''</summary>
        Friend ReadOnly Property str2019() As String
            Get
                Return ResourceManager.GetString("str2019", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to %1 Production Database updated.
        '''</summary>
        Friend ReadOnly Property str2020() As String
            Get
                Return ResourceManager.GetString("str2020", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to %1 Setup Database updated.
        '''</summary>
        Friend ReadOnly Property str2021() As String
            Get
                Return ResourceManager.GetString("str2021", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rule %1 ignored.
        '''</summary>
        Friend ReadOnly Property str2022() As String
            Get
                Return ResourceManager.GetString("str2022", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rule set not found.
        '''</summary>
        Friend ReadOnly Property str2023() As String
            Get
                Return ResourceManager.GetString("str2023", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Batch class %1 does not exist.
        '''</summary>
        Friend ReadOnly Property str2024() As String
            Get
                Return ResourceManager.GetString("str2024", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Galtarix database %1 up to date with %2 Database %3.
        '''</summary>
        Friend ReadOnly Property str2025() As String
            Get
                Return ResourceManager.GetString("str2025", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Project %1 deleted.
        '''</summary>
        Friend ReadOnly Property str2026() As String
            Get
                Return ResourceManager.GetString("str2026", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Batch Class %1 %2 deleted.
        '''</summary>
        Friend ReadOnly Property str2027() As String
            Get
                Return ResourceManager.GetString("str2027", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to %1 %2 deleted.
        '''</summary>
        Friend ReadOnly Property str2028() As String
            Get
                Return ResourceManager.GetString("str2028", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str2029() As String
            Get
                Return ResourceManager.GetString("str2029", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str2030() As String
            Get
                Return ResourceManager.GetString("str2030", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Global sender operation id not found in application settings: %1.
        '''</summary>
        Friend ReadOnly Property str2031() As String
            Get
                Return ResourceManager.GetString("str2031", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Login or password missing.
        '''</summary>
        Friend ReadOnly Property str3001() As String
            Get
                Return ResourceManager.GetString("str3001", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Invalid value %1 of entry %2.
        '''</summary>
        Friend ReadOnly Property str3002() As String
            Get
                Return ResourceManager.GetString("str3002", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Invalid directory %1.
        '''</summary>
        Friend ReadOnly Property str3003() As String
            Get
                Return ResourceManager.GetString("str3003", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Opening source XML file.
        '''</summary>
        Friend ReadOnly Property str3004() As String
            Get
                Return ResourceManager.GetString("str3004", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please enter the password for source database&lt;BR&gt;&lt;B&gt;%1&lt;/B&gt;&lt;BR&gt;or abort operation.
        '''</summary>
        Friend ReadOnly Property str3005() As String
            Get
                Return ResourceManager.GetString("str3005", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please enter the password for source database&lt;BR&gt;&lt;B&gt;%1&lt;/B&gt;&lt;BR&gt;running connection &lt;B&gt;%2&lt;/B&gt;.
        '''</summary>
        Friend ReadOnly Property str3006() As String
            Get
                Return ResourceManager.GetString("str3006", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please enter the password for target database&lt;BR&gt;&lt;B&gt;%1&lt;/B&gt;&lt;BR&gt;or abort operation.
        '''</summary>
        Friend ReadOnly Property str3007() As String
            Get
                Return ResourceManager.GetString("str3007", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please enter the password for target database&lt;BR&gt;&lt;B&gt;%1&lt;/B&gt;&lt;BR&gt;running connection &lt;B&gt;%2&lt;/B&gt;.
        '''</summary>
        Friend ReadOnly Property str3008() As String
            Get
                Return ResourceManager.GetString("str3008", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please specify a destination for %1.
        '''</summary>
        Friend ReadOnly Property str4001() As String
            Get
                Return ResourceManager.GetString("str4001", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please specify a destination for source xml file.
        '''</summary>
        Friend ReadOnly Property str4002() As String
            Get
                Return ResourceManager.GetString("str4002", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please specify a destination for %1 database.
        '''</summary>
        Friend ReadOnly Property str4003() As String
            Get
                Return ResourceManager.GetString("str4003", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Source and destination cannot be the same.
        '''</summary>
        Friend ReadOnly Property str4004() As String
            Get
                Return ResourceManager.GetString("str4004", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please specify the path of %1 setup database.
        '''</summary>
        Friend ReadOnly Property str4005() As String
            Get
                Return ResourceManager.GetString("str4005", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please specify the path of setup xml file for %1.
        '''</summary>
        Friend ReadOnly Property str4006() As String
            Get
                Return ResourceManager.GetString("str4006", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please specify source files for %1.
        '''</summary>
        Friend ReadOnly Property str4007() As String
            Get
                Return ResourceManager.GetString("str4007", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please specify destination files for %1.
        '''</summary>
        Friend ReadOnly Property str4008() As String
            Get
                Return ResourceManager.GetString("str4008", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please specify the path of %1 production database.
        '''</summary>
        Friend ReadOnly Property str4009() As String
            Get
                Return ResourceManager.GetString("str4009", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please specify a destination for source xsd file.
        '''</summary>
        Friend ReadOnly Property str4010() As String
            Get
                Return ResourceManager.GetString("str4010", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cannot import record in table %1. Parent record has not been imported.
        '''</summary>
        Friend ReadOnly Property str4011() As String
            Get
                Return ResourceManager.GetString("str4011", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to XML source file not valid: %1.
        '''</summary>
        Friend ReadOnly Property str5007() As String
            Get
                Return ResourceManager.GetString("str5007", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Import session aborted.
        '''</summary>
        Friend ReadOnly Property str5008() As String
            Get
                Return ResourceManager.GetString("str5008", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Batch class &quot;%1&quot; has dependencies in %2 objects in the Project Database and cannot be deleted.
        '''</summary>
        Friend ReadOnly Property str6000() As String
            Get
                Return ResourceManager.GetString("str6000", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Project &quot;%1&quot; has dependencies in %2 objects in the Project Database and cannot be deleted.
        '''</summary>
        Friend ReadOnly Property str6001() As String
            Get
                Return ResourceManager.GetString("str6001", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to %1 &quot;%2&quot; has dependencies in %3 objects in the Production Database and cannot be deleted.
        '''</summary>
        Friend ReadOnly Property str6002() As String
            Get
                Return ResourceManager.GetString("str6002", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The definition of the batch class you selected has changed since you updated the Galtarix Database.
        '''Update the Galtarix Database to refresh the batch class in KTM Administration.
        '''</summary>
        Friend ReadOnly Property str6003() As String
            Get
                Return ResourceManager.GetString("str6003", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The definition of the project you selected has changed since you updated the Galtarix Database.
        '''Update the Galtarix Database to refresh the project in KTM Administration.
        '''</summary>
        Friend ReadOnly Property str6004() As String
            Get
                Return ResourceManager.GetString("str6004", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The %1 selected has changed since you updated the Galtarix Database.
        '''Update the Galtarix Database to apply changes to KTM Administration.
        '''</summary>
        Friend ReadOnly Property str6005() As String
            Get
                Return ResourceManager.GetString("str6005", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The definition of the batch class you selected does not match between the Galtarix Database and the Production Setup Database.In order to proceed, you need to update the Production Setup Database with your latest changes in CVAssist, or alternatively update the Galtarix Database.
        '''</summary>
        Friend ReadOnly Property str6006() As String
            Get
                Return ResourceManager.GetString("str6006", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The definition of the project you selected does not match between the Galtarix Database and the Production Setup Database. In order to proceed, you need to update the Production Setup Database with your latest changes in CVAssist, or alternatively update the Galtarix Database..
        '''</summary>
        Friend ReadOnly Property str6007() As String
            Get
                Return ResourceManager.GetString("str6007", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Production environment interface mapping containes duplicate entries.
        '''</summary>
        Friend ReadOnly Property str6010() As String
            Get
                Return ResourceManager.GetString("str6010", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The definition of the data type manager you selected has changed since you updated the Galtarix Database. Update the Galtarix Database to refresh the data type manager in KTM Administration.
        '''</summary>
        Friend ReadOnly Property str6012() As String
            Get
                Return ResourceManager.GetString("str6012", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The definition of the data type manager you selected does not match between the Galtarix Database and the Production Setup Database. In order to proceed, you need to update the Production Setup Database with your latest changes in CVAssist, or alternatively update the Galtarix Database.
        '''</summary>
        Friend ReadOnly Property str6013() As String
            Get
                Return ResourceManager.GetString("str6013", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The %1 selected has changed since you updated the Galtarix Database. Update the Galtarix Database to apply changes to KTM Administration.
        '''</summary>
        Friend ReadOnly Property str6014() As String
            Get
                Return ResourceManager.GetString("str6014", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The definition of the %1 selected does not match between the Galtarix Database and the Production Setup Database. To proceed, you must update the Production Setup Database with your latest changes in CVAssist, or alternatively update the Galtarix Database.
        '''</summary>
        Friend ReadOnly Property str6015() As String
            Get
                Return ResourceManager.GetString("str6015", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete table &quot;%1&quot; row %2.
        '''</summary>
        Friend ReadOnly Property str6023() As String
            Get
                Return ResourceManager.GetString("str6023", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Deleted &quot;%1&quot; %2 objects.
        '''</summary>
        Friend ReadOnly Property str6024() As String
            Get
                Return ResourceManager.GetString("str6024", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to %1&quot; is not available in this production setup database. To proceed, you must update the Production Setup Database with your latest changes in CVAssist, or alternatively update the Galtarix Database.
        '''</summary>
        Friend ReadOnly Property str6025() As String
            Get
                Return ResourceManager.GetString("str6025", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
