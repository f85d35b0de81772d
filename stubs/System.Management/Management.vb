' Stand-in for System.Management (WMI, Windows' device manager), with only what KIDSV2 calls.
' A query "Select * from <Class>" lists this machine's device list in /run/wmi/<Class>/: one file
' for each entity, one "Property=Value" line for each property. Whatever plugs a device in writes
' its file there; stubs/Controller does so for its USB serial cable.
Imports System.IO

Namespace System.Management

    Public Class ManagementObjectSearcher
        Private Const DeviceList As String = "/run/wmi"
        Private ReadOnly sQuery As String

        Public Sub New(ByVal queryString As String)
            sQuery = queryString
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Dim sClass As String = sQuery.Substring(sQuery.ToLowerInvariant().LastIndexOf(" from ") + 6).Trim()
            Dim sFolder As String = Path.Combine(DeviceList, sClass)
            Dim lEntities As New List(Of ManagementObject)
            If Directory.Exists(sFolder) Then
                For Each sFile As String In Directory.GetFiles(sFolder)
                    lEntities.Add(New ManagementObject(File.ReadAllLines(sFile)))
                Next
            End If
            Return New ManagementObjectCollection(lEntities)
        End Function
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable

        Private ReadOnly lEntities As List(Of ManagementObject)

        Friend Sub New(ByVal entities As List(Of ManagementObject))
            lEntities = entities
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return lEntities.GetEnumerator()
        End Function
    End Class

    Public Class ManagementObject
        Private ReadOnly pProperties As New PropertyDataCollection

        Friend Sub New(ByVal lines As String())
            For Each sLine As String In lines
                Dim iEqual As Integer = sLine.IndexOf("="c)
                If iEqual > 0 Then pProperties.Add(sLine.Substring(0, iEqual), sLine.Substring(iEqual + 1))
            Next
        End Sub

        Public ReadOnly Property Properties() As PropertyDataCollection
            Get
                Return pProperties
            End Get
        End Property
    End Class

    Public Class PropertyDataCollection
        Private ReadOnly dValues As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Friend Sub Add(ByVal name As String, ByVal value As String)
            dValues(name) = value
        End Sub

        ' A property the entity does not have reads as Nothing, as an empty WMI property does.
        Default Public ReadOnly Property Item(ByVal propertyName As String) As PropertyData
            Get
                Dim sValue As String = Nothing
                dValues.TryGetValue(propertyName, sValue)
                Return New PropertyData(sValue)
            End Get
        End Property
    End Class

    Public Class PropertyData
        Private ReadOnly oValue As Object

        Friend Sub New(ByVal value As Object)
            oValue = value
        End Sub

        Public ReadOnly Property Value() As Object
            Get
                Return oValue
            End Get
        End Property
    End Class

End Namespace
