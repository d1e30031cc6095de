' Stand-in for System.Management (WMI), which Mono leaves unimplemented. It answers the one query the
' print dialogs make, SELECT * FROM Win32_Printer, from the printers the machine has
' (PrinterSettings.InstalledPrinters: DeviceID, Default, WorkOffline). WMI's hardware classes
' (processor, board, disks and their associations) have no source here: such queries return no objects.
Imports System.Collections
Imports System.Drawing.Printing
Imports System.Text.RegularExpressions

Namespace System.Management

    Public Class ObjectQuery
        Public Property QueryString As String

        Public Sub New(ByVal query As String)
            QueryString = query
        End Sub
    End Class

    Public Class ManagementBaseObject
        Implements IDisposable
        Protected ReadOnly Properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Return GetPropertyValue(propertyName)
            End Get
        End Property

        Public Function GetPropertyValue(ByVal propertyName As String) As Object
            If Not Properties.ContainsKey(propertyName) Then Throw New ManagementException("Not found")
            Return Properties(propertyName)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementObject
        Inherits ManagementBaseObject

        Friend Sub New(ByVal values As Dictionary(Of String, Object))
            For Each kv In values
                Properties(kv.Key) = kv.Value
            Next
        End Sub
    End Class

    Public Class ManagementException
        Inherits SystemException

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable, IDisposable
        Private ReadOnly items As List(Of ManagementObject)

        Friend Sub New(ByVal found As List(Of ManagementObject))
            items = found
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return items.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return items.GetEnumerator()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementObjectSearcher
        Implements IDisposable
        Public Property Query As ObjectQuery

        Public Sub New(ByVal query As ObjectQuery)
            Me.Query = query
        End Sub

        Public Sub New(ByVal queryString As String)
            Me.New(New ObjectQuery(queryString))
        End Sub

        ''' <summary>
        ''' The scope argument is ignored in this stub, while the real ManagementObjectSearcher runs
        ''' the query in that WMI namespace.
        ''' </summary>
        Public Sub New(ByVal scope As String, ByVal queryString As String)
            Me.New(New ObjectQuery(queryString))
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Dim found As New List(Of ManagementObject)
            Dim m As Match = Regex.Match(Query.QueryString, "^\s*SELECT\s+.+?\s+FROM\s+(\w+)", RegexOptions.IgnoreCase)
            ' Any class but Win32_Printer gives an empty collection here, unlike real WMI, which
            ' returns that class's instances. Each printer object carries only DeviceID, Name,
            ' Default and WorkOffline, so asking for any other property throws.
            If m.Success AndAlso String.Equals(m.Groups(1).Value, "Win32_Printer", StringComparison.OrdinalIgnoreCase) Then
                Dim defaultName As String = New PrinterSettings().PrinterName
                For Each name As String In PrinterSettings.InstalledPrinters
                    Dim ps As New PrinterSettings With {.PrinterName = name}
                    found.Add(New ManagementObject(New Dictionary(Of String, Object) From {
                        {"DeviceID", name}, {"Name", name},
                        {"Default", name = defaultName},
                        {"WorkOffline", Not ps.IsValid}}))
                Next
            End If
            Return New ManagementObjectCollection(found)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
