Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.TAPCommon.TAPLib.Mockup

''' <summary>
''' Fixture state for TAPLinks tests: a setup-data mock, the control under test, and a row count
''' defaulting to 10.
''' </summary>
Public Class TAPLinksTests

    Private _setupDataMock As ReleaseSetupDataMock

    Private _missingRequired As Boolean = False

    Private _rowCount As Integer = 10

    Private _testTAPLinks As TAPLinks

    Private _customProperties As ICustomPropertiesNet

End Class
