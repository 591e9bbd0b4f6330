' Stand-in for the framework's System.Management (WMI) under Mono, where the real assembly throws
' NotImplementedException. It holds only the classes and members that HardwareHelper calls. There
' is no WMI service here, so every query and class lookup finds no devices.
Namespace System.Management

    ''' <summary>
    ''' Enumerating this collection always yields nothing, because nothing ever adds to this list.
    ''' The framework's collection holds the WMI objects that a query returned.
    ''' </summary>
    Public Class ManagementObjectCollection
        Implements IEnumerable

        Private ReadOnly _items As New List(Of ManagementObject)

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

    Public Class PropertyData
        Public Property Value As Object
    End Class

    Public Class PropertyDataCollection
        Private ReadOnly _values As Dictionary(Of String, Object)

        Friend Sub New(values As Dictionary(Of String, Object))
            _values = values
        End Sub

        ''' <summary>
        ''' A name that is not among the values gives a PropertyData whose Value is Nothing. The
        ''' framework instead throws ManagementException for a property name the object does not
        ''' have.
        ''' </summary>
        Default Public ReadOnly Property Item(propertyName As String) As PropertyData
            Get
                Dim value As Object = Nothing
                _values.TryGetValue(propertyName, value)
                Return New PropertyData With {.Value = value}
            End Get
        End Property
    End Class

    Public Class ManagementObject
        Implements IDisposable

        ''' <summary>
        ''' Nothing in this stub ever fills this dictionary, so every property read through Item or
        ''' Properties gives Nothing.
        ''' </summary>
        Private ReadOnly _values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                Return Properties(propertyName).Value
            End Get
        End Property

        Public ReadOnly Property Properties As PropertyDataCollection
            Get
                Return New PropertyDataCollection(_values)
            End Get
        End Property

        Public Function GetRelated(relatedClass As String) As ManagementObjectCollection
            Return New ManagementObjectCollection()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementClass
        Inherits ManagementObject

        ''' <summary>
        ''' The path is ignored, whereas the framework binds the class to the WMI class that the
        ''' path names.
        ''' </summary>
        Public Sub New(path As String)
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Return New ManagementObjectCollection()
        End Function
    End Class

    Public Class ManagementObjectSearcher
        Implements IDisposable

        Public Sub New(queryString As String)
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Return New ManagementObjectCollection()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
