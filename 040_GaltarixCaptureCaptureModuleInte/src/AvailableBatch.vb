' Wraps one available batch for COM and .NET callers as a read-only view over the private
' Implementation object. Each public property first calls ThrowErrorIfDisposed, then reads the
' value the implementation holds under a fixed integer key from 780 to 787 and converts it to the
' declared return type. AvailableBatches.Item creates these objects and assigns ApiInterface
' before handing them out. Dispose disposes the implementation and drops it, and from then on
' every public member throws ObjectDisposedException.
Option Compare Text

Imports System.Runtime.InteropServices

''' <summary>
''' The Guid and ProgId are how registered COM clients find this class, so changing either breaks
''' existing registrations. With ClassInterfaceType.None, COM sees only IAvailableBatch and
''' IDisposable.
''' </summary>
<Guid("F797DC35-EB60-11E1-9374-005056C00008"), _
ClassInterface(ClassInterfaceType.None), _
ProgId("CaptureModule.AvailableBatch"), _
ComVisible(True)> _
Public Class AvailableBatch
    Implements IAvailableBatch
    Implements IDisposable


#Region "Private Data"

    ''' <summary>
    ''' Created in the constructor, this is the only source of every property value. Dispose sets it
    ''' to Nothing.
    ''' </summary>
    Private m_oImplementation As Implementation
    ''' <summary>
    ''' Once True, ThrowErrorIfDisposed makes each public member throw, and Dispose returns at once.
    ''' </summary>
    Private m_bDisposed As Boolean = False
#End Region

    '''--------------------------------------------------------------------------------
    '''  Description : Create an instance of this class
    '''--------------------------------------------------------------------------------
    Friend Sub New()
        ' The constructor is Friend, so only this assembly creates instances. COM activation needs
        ' a public parameterless constructor, so COM clients receive instances but can't create
        ' them.
        MyBase.New()
        m_oImplementation = New Implementation
    End Sub

    '''--------------------------------------------------------------------------------
    '''  Description : Internal API interface property
    '''--------------------------------------------------------------------------------
    Friend Property ApiInterface() As Galtarix.Kacui.IOleApiBase
        Get
            ' Neither accessor checks the disposed flag. After Dispose the field is Nothing, so
            ' these accessors must only be used before disposal.
            Return m_oImplementation.ApiInterface
        End Get
        Set(ByVal value As Galtarix.Kacui.IOleApiBase)
            m_oImplementation.ApiInterface = value
        End Set
    End Property

    '----------------------------------------------------------------------------------
    ' Name: Name
    '----------------------------------------------------------------------------------
    Public ReadOnly Property Name() As String Implements IAvailableBatch.Name
        Get
            ThrowErrorIfDisposed()

            ' Assigning to the property name sets the getter's result, the same as Return would.
            Name = m_oImplementation(780)
        End Get
    End Property


    '----------------------------------------------------------------------------------
    ' Name: BatchClassName
    '----------------------------------------------------------------------------------
    Public ReadOnly Property BatchClassName() As String Implements IAvailableBatch.BatchClassName
        Get
            ThrowErrorIfDisposed()

            BatchClassName = m_oImplementation(781)
        End Get
    End Property


    '----------------------------------------------------------------------------------
    ' Name: CreationDate
    '----------------------------------------------------------------------------------
    Public ReadOnly Property CreationDate() As DateTime Implements IAvailableBatch.CreationDate
        Get
            ThrowErrorIfDisposed()

            Dim dDate As DateTime
            Dim strDate As String

            strDate = m_oImplementation(782)

            ' The result of TryParse is ignored. Text that doesn't parse, including Nothing,
            ' leaves dDate at DateTime.MinValue, and that value is returned instead of an error.
            Call DateTime.TryParse(strDate, dDate)
            CreationDate = dDate

        End Get
    End Property


    '----------------------------------------------------------------------------------
    ' Name: State
    '----------------------------------------------------------------------------------
    Public ReadOnly Property State() As KfxApiBatchState Implements IAvailableBatch.State
        Get
            ThrowErrorIfDisposed()

            State = m_oImplementation(783)
        End Get
    End Property


    '----------------------------------------------------------------------------------
    ' Name: Priority
    '----------------------------------------------------------------------------------
    Public ReadOnly Property Priority() As Integer Implements IAvailableBatch.Priority
        Get
            ThrowErrorIfDisposed()

            Priority = m_oImplementation(784)
        End Get
    End Property

    '----------------------------------------------------------------------------------
    ' Name: StationID
    '----------------------------------------------------------------------------------
    Public ReadOnly Property StationID() As String Implements IAvailableBatch.StationID
        Get
            ThrowErrorIfDisposed()

            StationID = m_oImplementation(785)
        End Get
    End Property


    '----------------------------------------------------------------------------------
    ' Name: ContainsErrors
    '----------------------------------------------------------------------------------
    Public ReadOnly Property ContainsErrors() As Boolean Implements IAvailableBatch.ContainsErrors
        Get
            ThrowErrorIfDisposed()

            ' The value is converted to Boolean on assignment. For a numeric value, zero gives
            ' False and any other number gives True.
            ContainsErrors = m_oImplementation(786)
        End Get
    End Property


    '----------------------------------------------------------------------------------
    ' Name: CustomStorageString
    '----------------------------------------------------------------------------------
    Public Property CustomStorageString(ByVal strName As String) As String
        Get
            ' This property takes a caller-supplied name along with key 787 through IndexedValue.
            ' It implements no IAvailableBatch member, so it is reached through the AvailableBatch
            ' type itself.
            ThrowErrorIfDisposed()

            CustomStorageString = m_oImplementation.IndexedValue(787, strName)
        End Get
        Set(ByVal Value As String)
            ThrowErrorIfDisposed()

            m_oImplementation.IndexedValue(787, strName) = Value
        End Set
    End Property


#Region " IDisposable Support "


    '''--------------------------------------------------------------------------------
    '''  Description : Dispose exception if object is disposed
    '''--------------------------------------------------------------------------------
    Private Sub ThrowErrorIfDisposed()
        ' This name is passed as the object name of the ObjectDisposedException, so the message
        ' identifies this class.
        Const KfxClassName As String = "AvailableBatch"

        If m_bDisposed Then
            Throw New System.ObjectDisposedException(KfxClassName)
        End If
    End Sub

    '''--------------------------------------------------------------------------------
    '''  Description : Dispose this object
    '''--------------------------------------------------------------------------------
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag check makes repeated Dispose calls harmless, and SuppressFinalize runs only on
        ' the first call.
        If Not m_bDisposed Then
            Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub

    '''--------------------------------------------------------------------------------
    '''  Description : Implementation of Dispose pattern
    '''--------------------------------------------------------------------------------
    Private Sub Dispose(ByVal bDisposing As Boolean)
        ' Only the bDisposing=True path releases the implementation. The flag is set on either
        ' path, so a call with False just marks the object disposed.
        If Not m_bDisposed Then
            If bDisposing Then
                If Not IsNothing(m_oImplementation) Then
                    ' The empty Using block calls Dispose on the implementation when it exits;
                    ' nothing runs inside it.
                    Using (m_oImplementation)
                    End Using
                End If

                m_oImplementation = Nothing
            End If
        End If

        m_bDisposed = True
    End Sub

#End Region

End Class
