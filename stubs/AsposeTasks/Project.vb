' Stands in for Aspose.Tasks (MS Project files), which is not to be had here. Only the members
' ExportImport's ExportToProject calls. The .mpp format is not to be had either: this stand-in reads
' and writes a project as MS Project XML (the schema http://schemas.microsoft.com/project) at the
' path it is given, whatever its extension, and the template test.mpp ships in that form.
' Durations are work hours on the standard calendar: Monday to Friday, 08:00-12:00 and 13:00-17:00.
Imports System.Globalization

Namespace Aspose.Tasks

    Public Enum CurrencySymbolPositionType
        Before = 0
        After = 1
        BeforeWithSpace = 2
        AfterWithSpace = 3
    End Enum

    Public Enum TaskStartDateType
        ProjectStartDate = 0
        CurrentDate = 1
    End Enum

    Public Enum TimeUnitType
        Minute = 0
        Hour = 1
        Day = 2
    End Enum

    ''' <summary>The values are the Type codes of MS Project XML.</summary>
    Public Enum TaskLinkType
        FinishToFinish = 0
        FinishToStart = 1
        StartToFinish = 2
        StartToStart = 3
    End Enum

    Public Enum ResourceType
        Material = 0
        Work = 1
        Cost = 2
    End Enum

    ''' <summary>A property of a project, task, resource or assignment, named as its MS Project XML element.</summary>
    Public NotInheritable Class Key
        Public ReadOnly Name As String
        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public NotInheritable Class Prj
        Public Shared ReadOnly Author As New Key("Author"), LastAuthor As New Key("LastAuthor"), Revision As New Key("Revision"),
            Keywords As New Key("Keywords"), Comments As New Key("Comments"), CurrencyCode As New Key("CurrencyCode"),
            CurrencyDigits As New Key("CurrencyDigits"), CurrencySymbol As New Key("CurrencySymbol"),
            CurrencySymbolPosition As New Key("CurrencySymbolPosition"), NewTaskStartDate As New Key("NewTaskStartDate")
    End Class

    Public NotInheritable Class Tsk
        Public Shared ReadOnly Id As New Key("ID"), Start As New Key("Start"), Finish As New Key("Finish"), Duration As New Key("Duration")
    End Class

    Public NotInheritable Class Rsc
        Public Shared ReadOnly Id As New Key("ID"), Type As New Key("Type"), MaterialLabel As New Key("MaterialLabel"), StandardRate As New Key("StandardRate")
    End Class

    Public NotInheritable Class Asn
        Public Shared ReadOnly Units As New Key("Units")
    End Class

    ''' <summary>Holds the values set through keys.</summary>
    Public MustInherit Class Entity
        Friend ReadOnly Values As New Dictionary(Of String, Object)
        Public Overridable Sub [Set](ByVal key As Key, ByVal value As Object)
            Values(key.Name) = value
        End Sub
        Public Overridable Function [Get](Of T)(ByVal key As Key) As T
            Dim v As Object = Nothing
            If Values.TryGetValue(key.Name, v) Then Return CType(v, T)
            Return Nothing
        End Function
    End Class

    Public Class License
        Public Sub SetLicense(ByVal path As String)
            ' Without a licence file the real library runs in evaluation mode; this one has no limits.
        End Sub
    End Class

    Public Class Duration
        Public ReadOnly Hours As Double
        Friend Sub New(ByVal hours As Double)
            Me.Hours = hours
        End Sub
    End Class

    Public Class Project
        Inherits Entity
        Private ReadOnly Doc As XDocument
        Friend Shared ReadOnly Ns As XNamespace = "http://schemas.microsoft.com/project"
        Friend NextUid As Integer = 1
        Friend StartDate As Date
        Public ReadOnly Property RootTask As Task
        Public ReadOnly Property TaskLinks As New TaskLinkCollection
        Public ReadOnly Property Resources As New ResourceCollection
        Public ReadOnly Property ResourceAssignments As New ResourceAssignmentCollection

        ''' <summary>Opens an MS Project XML file; its StartDate is where tasks without a start begin.</summary>
        Public Sub New(ByVal fileName As String)
            Doc = XDocument.Load(fileName)
            Dim st As XElement = Doc.Root.Element(Ns + "StartDate")
            StartDate = If(st Is Nothing, Date.Today.AddHours(8), Date.Parse(st.Value, CultureInfo.InvariantCulture))
            RootTask = New Task(Me, Nothing, If(Doc.Root.Element(Ns + "Name")?.Value, ""), 0)
        End Sub

        Public Function GetDuration(ByVal value As Double, ByVal unit As TimeUnitType) As Duration
            Select Case unit
                Case TimeUnitType.Minute : Return New Duration(value / 60)
                Case TimeUnitType.Day : Return New Duration(value * 8)
                Case Else : Return New Duration(value)
            End Select
        End Function

        ''' <summary>Work hours from start on the standard calendar.</summary>
        Friend Shared Function AddWork(ByVal start As Date, ByVal hours As Double) As Date
            Dim t As Date = start
            Do
                If t.DayOfWeek = DayOfWeek.Saturday OrElse t.DayOfWeek = DayOfWeek.Sunday OrElse t.TimeOfDay.TotalHours >= 17 Then
                    t = t.Date.AddDays(1).AddHours(8)
                    Continue Do
                End If
                If t.TimeOfDay.TotalHours < 8 Then t = t.Date.AddHours(8)
                If t.TimeOfDay.TotalHours >= 12 AndAlso t.TimeOfDay.TotalHours < 13 Then t = t.Date.AddHours(13)
                If hours <= 0 Then Return t
                Dim dienosGalas As Date = t.Date.AddHours(If(t.TimeOfDay.TotalHours < 12, 12, 17))
                Dim h As Double = Math.Min(hours, (dienosGalas - t).TotalHours)
                t = t.AddHours(h)
                hours -= h
                If hours <= 0 Then Return t
            Loop
        End Function

        ''' <summary>
        ''' The format argument is never read, so asking for MPP still writes XML; Aspose.Tasks
        ''' writes the file in the format it is given.
        ''' </summary>
        Public Sub Save(ByVal fileName As String, ByVal format As Saving.SaveFileFormat)
            Dim r As XElement = Doc.Root
            For Each k As String In Values.Keys
                Dim v As Object = Values(k)
                If TypeOf v Is [Enum] Then v = CInt(v)
                r.SetElementValue(Ns + k, Convert.ToString(v, CultureInfo.InvariantCulture))
            Next
            r.SetElementValue(Ns + "StartDate", Xml(RootTask.Start))
            r.SetElementValue(Ns + "FinishDate", Xml(RootTask.Finish))
            r.Element(Ns + "Tasks")?.Remove()
            r.Element(Ns + "Resources")?.Remove()
            r.Element(Ns + "Assignments")?.Remove()
            Dim tasks As New XElement(Ns + "Tasks")
            RootTask.Write(tasks, "0", 0)
            r.Add(tasks)
            r.Add(New XElement(Ns + "Resources", Resources.Items.Select(Function(x) New XElement(Ns + "Resource",
                New XElement(Ns + "UID", x.Uid), New XElement(Ns + "ID", x.Get(Of Integer)(Rsc.Id)), New XElement(Ns + "Name", x.Name),
                New XElement(Ns + "Type", CInt(x.Get(Of ResourceType)(Rsc.Type))), New XElement(Ns + "MaterialLabel", x.Get(Of String)(Rsc.MaterialLabel)),
                New XElement(Ns + "StandardRate", Convert.ToString(x.Get(Of Decimal)(Rsc.StandardRate), CultureInfo.InvariantCulture))))))
            Dim n As Integer = 0
            r.Add(New XElement(Ns + "Assignments", ResourceAssignments.Items.Select(Function(a)
                                                                                        n += 1
                                                                                        Return New XElement(Ns + "Assignment", New XElement(Ns + "UID", n),
                New XElement(Ns + "TaskUID", a.Task.Uid), New XElement(Ns + "ResourceUID", a.Resource.Uid),
                New XElement(Ns + "Units", Convert.ToString(a.Get(Of Double)(Asn.Units), CultureInfo.InvariantCulture)))
                                                                                    End Function)))
            For Each l As TaskLink In TaskLinks.Items
                ' A predecessor is written inside its successor's Task element.
                Dim succ As XElement = tasks.Elements(Ns + "Task").First(Function(e) e.Element(Ns + "UID").Value = CStr(l.SuccTask.Uid))
                succ.Add(New XElement(Ns + "PredecessorLink", New XElement(Ns + "PredecessorUID", l.PredTask.Uid), New XElement(Ns + "Type", CInt(l.LinkType))))
            Next
            Doc.Save(fileName)
        End Sub

        Friend Shared Function Xml(ByVal d As Date) As String
            Return d.ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture)
        End Function
    End Class

    Public Class Task
        Inherits Entity
        Private ReadOnly Owner As Project
        Friend ReadOnly Parent As Task
        Friend ReadOnly Uid As Integer
        Friend ReadOnly Name As String
        Public ReadOnly Property Children As New TaskCollection(Me)

        Friend Sub New(ByVal owner As Project, ByVal parent As Task, ByVal name As String, ByVal uid As Integer)
            Me.Owner = owner
            Me.Parent = parent
            Me.Name = name
            Me.Uid = uid
            Values(Tsk.Id.Name) = uid
        End Sub

        Friend ReadOnly Property Start As Date
            Get
                If Children.Items.Count > 0 Then Return Children.Items.Min(Function(c) c.Start)
                If Values.ContainsKey(Tsk.Start.Name) Then Return CDate(Values(Tsk.Start.Name))
                Return Owner.StartDate
            End Get
        End Property

        Friend ReadOnly Property Finish As Date
            Get
                If Children.Items.Count > 0 Then Return Children.Items.Max(Function(c) c.Finish)
                Return Project.AddWork(Start, Hours)
            End Get
        End Property

        Private ReadOnly Property Hours As Double
            Get
                Dim d As Object = Nothing
                If Values.TryGetValue(Tsk.Duration.Name, d) Then Return CType(d, Duration).Hours
                Return If(Children.Items.Count > 0, 0, 8)
            End Get
        End Property

        Public Overrides Function [Get](Of T)(ByVal key As Key) As T
            If key Is Tsk.Start Then Return CType(CObj(Start), T)
            If key Is Tsk.Finish Then Return CType(CObj(Finish), T)
            Return MyBase.Get(Of T)(key)
        End Function

        Friend Sub Write(ByVal tasks As XElement, ByVal outline As String, ByVal level As Integer)
            Dim ns As XNamespace = Project.Ns
            Dim h As Double = If(Children.Items.Count > 0, 0, Hours)
            tasks.Add(New XElement(ns + "Task", New XElement(ns + "UID", Uid), New XElement(ns + "ID", Values(Tsk.Id.Name)),
                New XElement(ns + "Name", Name), New XElement(ns + "OutlineNumber", outline), New XElement(ns + "OutlineLevel", level),
                New XElement(ns + "Start", Project.Xml(Start)), New XElement(ns + "Finish", Project.Xml(Finish)),
                New XElement(ns + "Duration", "PT" & Math.Floor(h) & "H" & Math.Round((h - Math.Floor(h)) * 60) & "M0S"),
                New XElement(ns + "Summary", If(Children.Items.Count > 0, 1, 0))))
            Dim i As Integer = 0
            For Each c As Task In Children.Items
                i += 1
                c.Write(tasks, If(level = 0, CStr(i), outline & "." & i), level + 1)
            Next
        End Sub

        Friend ReadOnly Property Project As Project
            Get
                Return Owner
            End Get
        End Property
    End Class

    Public Class TaskCollection
        Private ReadOnly Owner As Task
        Friend ReadOnly Items As New List(Of Task)
        Friend Sub New(ByVal owner As Task)
            Me.Owner = owner
        End Sub
        Public Function Add(ByVal name As String) As Task
            Dim p As Project = Owner.Project
            Dim t As New Task(p, Owner, name, p.NextUid)
            p.NextUid += 1
            Items.Add(t)
            Return t
        End Function
    End Class

    Public Class TaskLink
        Friend ReadOnly PredTask, SuccTask As Task
        Public Property LinkType As TaskLinkType = TaskLinkType.FinishToStart
        Friend Sub New(ByVal pred As Task, ByVal succ As Task)
            PredTask = pred
            SuccTask = succ
        End Sub
    End Class

    Public Class TaskLinkCollection
        Friend ReadOnly Items As New List(Of TaskLink)
        Public Function Add(ByVal pred As Task, ByVal succ As Task) As TaskLink
            Dim l As New TaskLink(pred, succ)
            Items.Add(l)
            Return l
        End Function
    End Class

    Public Class Resource
        Inherits Entity
        Friend ReadOnly Uid As Integer
        Friend ReadOnly Name As String
        Friend Sub New(ByVal uid As Integer, ByVal name As String)
            Me.Uid = uid
            Me.Name = name
            Values(Rsc.Id.Name) = uid
            Values(Rsc.Type.Name) = ResourceType.Work
        End Sub
    End Class

    Public Class ResourceCollection
        Friend ReadOnly Items As New List(Of Resource)
        Public Function Add(ByVal name As String) As Resource
            Dim r As New Resource(Items.Count + 1, name)
            Items.Add(r)
            Return r
        End Function
        Public Function GetById(ByVal id As Integer) As Resource
            Return Items.FirstOrDefault(Function(r) r.Get(Of Integer)(Rsc.Id) = id)
        End Function
    End Class

    Public Class ResourceAssignment
        Inherits Entity
        Friend ReadOnly Task As Task
        Friend ReadOnly Resource As Resource
        Friend Sub New(ByVal task As Task, ByVal resource As Resource)
            Me.Task = task
            Me.Resource = resource
            Values(Asn.Units.Name) = 1.0
        End Sub
    End Class

    Public Class ResourceAssignmentCollection
        Friend ReadOnly Items As New List(Of ResourceAssignment)
        Public Function Add(ByVal task As Task, ByVal resource As Resource) As ResourceAssignment
            If task Is Nothing OrElse resource Is Nothing Then Throw New ArgumentNullException()
            Dim a As New ResourceAssignment(task, resource)
            Items.Add(a)
            Return a
        End Function
    End Class
End Namespace

Namespace Aspose.Tasks.Saving
    Public Enum SaveFileFormat
        MPP = 0
        XML = 1
    End Enum
End Namespace
