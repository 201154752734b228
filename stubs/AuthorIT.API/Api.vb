' Stand-in for the host program's API: the library is one XML file (the path in its library
' configuration) that Login loads and every change saves. The services do the real work on it.
Imports AuthorIT.API.Dto

Namespace API.Configuration

    Public Class LibraryConfiguration
        Public LibraryAlias As String
        Public Path As String
    End Class

    Public Class LibraryConfigurationList
        Inherits List(Of LibraryConfiguration)

        Public Sub New(ParamArray Libraries() As LibraryConfiguration)
            AddRange(Libraries)
        End Sub
    End Class

End Namespace

Namespace API

    Public Class ApplicationContext
        Public ReadOnly Libraries As Configuration.LibraryConfigurationList
        Friend Document As XDocument
        Friend LibraryPath As String
        Friend SessionExpires As DateTime

        Public Sub New(Libraries As Configuration.LibraryConfigurationList)
            Me.Libraries = Libraries
        End Sub

        Public Function GetServiceInstance(Of T As Services.Service)() As T
            Return CType(Activator.CreateInstance(GetType(T), Me), T)
        End Function
    End Class

End Namespace

Namespace API.Services

    Public MustInherit Class Service
        Protected ReadOnly Context As ApplicationContext

        Public Sub New(Context As ApplicationContext)
            Me.Context = Context
        End Sub

        ''' <summary>The library of the current session.</summary>
        Protected ReadOnly Property Root As XElement
            Get
                If Context.Document Is Nothing Then Throw New InvalidOperationException("Not logged in.")
                If Context.SessionExpires < Now Then Throw New InvalidOperationException("The session has expired.")
                Return Context.Document.Root
            End Get
        End Property

        Protected Sub Save()
            Context.Document.Save(Context.LibraryPath)
        End Sub

        Protected Function FindObject(ObjectId As Integer) As XElement
            Return Root.<objects>.<object>.FirstOrDefault(Function(o) CInt(o.@id) = ObjectId)
        End Function

        Protected Function GetObject(ObjectId As Integer) As XElement
            Dim o = FindObject(ObjectId)
            If o Is Nothing Then Throw New ArgumentException("Object " & ObjectId & " does not exist.")
            Return o
        End Function

        Protected Shared Function Brief(o As XElement) As ObjectBrief
            Return New ObjectBrief With {.ObjectId = CInt(o.@id), .ObjectType = CInt(o.@type), .Description = o.@description,
                .VariantParentId = CInt(If(o.@variantParent, "0")), .Editable = (o.@editable <> "false")}
        End Function

        Protected Shared Function Criteria(o As XElement) As List(Of VariableAssignment)
            Return o.<criteria>.<criterion>.Select(Function(c) New VariableAssignment With {
                .ObjectId = CInt(o.@id), .VariableId = CInt(c.@variable), .Value = c.Value}).ToList()
        End Function

        Protected Shared Sub SetCriteria(o As XElement, Assignments As List(Of VariableAssignment))
            o.<criteria>.Remove()
            o.Add(<criteria><%= From a In Assignments Select <criterion variable=<%= a.VariableId %>><%= a.Value %></criterion> %></criteria>)
        End Sub

        ''' <summary>The same key for the same values of the same variables, in any order.</summary>
        Protected Shared Function CriteriaKey(Assignments As List(Of VariableAssignment)) As String
            Return String.Join(";", From a In Assignments Order By a.VariableId
                                    Select a.VariableId & "=" & String.Join("|", From v In a.Value.Split("|"c) Let u = Trim(v).ToUpper Where u <> "" Order By u Select u))
        End Function
    End Class

    Public Class Authentication
        Inherits Service
        ''' <summary>How long a session lasts from login or renewal.</summary>
        Private Const SESSION_MINUTES = 30

        Public Sub New(Context As ApplicationContext)
            MyBase.New(Context)
        End Sub

        Public ReadOnly Property SessionExpires As DateTime
            Get
                Return Context.SessionExpires
            End Get
        End Property

        Public Function Login(LibraryAlias As String, UserName As String, Password As String) As LoginResponse
            Dim config = Context.Libraries.Find(Function(l) l.LibraryAlias = LibraryAlias)
            If config Is Nothing Then Return New LoginResponse With {.Result = 2, .Message = "No library with the alias " & LibraryAlias}
            Dim doc = XDocument.Load(config.Path)
            Dim user = doc.Root.<users>.<user>.FirstOrDefault(Function(u) u.@name = UserName)
            If user Is Nothing OrElse user.@password <> Password Then Return New LoginResponse With {.Result = 1, .Message = "Invalid user name or password"}
            Context.Document = doc
            Context.LibraryPath = config.Path
            Context.SessionExpires = Now.AddMinutes(SESSION_MINUTES)
            Return New LoginResponse With {.Result = 0, .Message = "OK"}
        End Function

        Public Sub RenewSession()
            If Root IsNot Nothing Then Context.SessionExpires = Now.AddMinutes(SESSION_MINUTES)
        End Sub

        Public Sub Logout()
            Context.Document = Nothing
        End Sub
    End Class

    Public Class Library
        Inherits Service

        Public Sub New(Context As ApplicationContext)
            MyBase.New(Context)
        End Sub

        Public Function GetInformation() As LibraryInformation
            Return New LibraryInformation With {.Name = Root.@name, .Path = Context.LibraryPath}
        End Function
    End Class

    Public Class ObjectCommon
        Inherits Service

        Public Sub New(Context As ApplicationContext)
            MyBase.New(Context)
        End Sub

        Public Function CheckExists(ObjectId As Integer) As Boolean
            Return FindObject(ObjectId) IsNot Nothing
        End Function

        Public Function GetObjectBrief(ObjectId As Integer) As ObjectBrief
            Return Brief(GetObject(ObjectId))
        End Function

        Public Function GetObjectBriefs(ObjectIds As IEnumerable(Of Integer)) As List(Of ObjectBrief)
            Return ObjectIds.Select(AddressOf GetObjectBrief).ToList()
        End Function

        Public Sub ChangeReleaseState(ObjectId As Integer, ReleaseStateId As Integer)
            If Not Root.<releaseStates>.<state>.Any(Function(s) CInt(s.@id) = ReleaseStateId) Then Throw New ArgumentException("No release state " & ReleaseStateId)
            GetObject(ObjectId).@releaseState = ReleaseStateId
            Save()
        End Sub

        Public Sub Delete(ObjectId As Integer)
            GetObject(ObjectId).Remove()
            Save()
        End Sub
    End Class

    Public Class Topic
        Inherits Service

        Public Sub New(Context As ApplicationContext)
            MyBase.New(Context)
        End Sub

        Public Function [Get](ObjectId As Integer) As Dto.Topic
            Dim o = GetObject(ObjectId)
            Return New Dto.Topic With {.ObjectId = ObjectId, .Description = o.@description}
        End Function

        Public Function GetTopicTextXml(ObjectId As Integer) As String
            Dim text = GetObject(ObjectId).<Text>.FirstOrDefault
            Return If(text, <Text/>).ToString(SaveOptions.DisableFormatting)
        End Function

        Public Sub SaveTopicTextFromXml(ObjectId As Integer, Xml As String)
            Dim o = GetObject(ObjectId)
            o.<Text>.Remove()
            o.AddFirst(XElement.Parse(Xml))
            Save()
        End Sub
    End Class

    Public Class Variable
        Inherits Service

        Public Sub New(Context As ApplicationContext)
            MyBase.New(Context)
        End Sub

        Public Function GetAll() As List(Of Dto.Variable)
            Return Root.<variables>.<variable>.Select(Function(v) New Dto.Variable With {.VariableId = CInt(v.@id), .Name = v.@name,
                .ListOfValues = v.<value>.Select(Function(x) x.Value).ToList(), .IsMultiSelect = (v.@multiSelect = "true"),
                .IsFileObject = (v.@fileObject = "true"), .IsVariantVariable = (v.@variant = "true")}).ToList()
        End Function

        Public Function GetVariantCriteria(ObjectId As Integer) As List(Of VariableAssignment)
            Return Criteria(GetObject(ObjectId))
        End Function

        ''' <summary>True when a variant of the primary already has these criteria.</summary>
        Public Function CheckVariantExists(PrimaryObjectId As Integer, Assignments As List(Of VariableAssignment)) As Boolean
            Dim key = CriteriaKey(Assignments)
            Return Root.<objects>.<object>.Any(Function(o) o.@variantParent = CStr(PrimaryObjectId) AndAlso CriteriaKey(Criteria(o)) = key)
        End Function

        ''' <summary>Copies the object (or, for a variant, its primary) as a new variant of that primary.</summary>
        Public Function CreateVariant(ObjectId As Integer, Assignments As List(Of VariableAssignment)) As ObjectBrief
            Dim source = GetObject(ObjectId)
            Dim parentId = Brief(source).VariantParentId
            Dim primary = If(parentId > 0, GetObject(parentId), source)
            If CheckVariantExists(CInt(primary.@id), Assignments) Then Throw New InvalidOperationException("A variant with these criteria exists.")
            Dim NewVariant = New XElement(primary)
            NewVariant.@id = Root.<objects>.<object>.Max(Function(o) CInt(o.@id)) + 1
            NewVariant.@variantParent = primary.@id
            SetCriteria(NewVariant, Assignments)
            primary.@variantParent = "-1"
            primary.Parent.Add(NewVariant)
            Save()
            Return Brief(NewVariant)
        End Function

        Public Sub RemoveAssignment(VariableId As Integer, ObjectId As Integer)
            GetObject(ObjectId).<criteria>.<criterion>.Where(Function(c) CInt(c.@variable) = VariableId).Remove()
            Save()
        End Sub

        ''' <summary>The object becomes a normal object with no criteria.</summary>
        Public Sub RemoveVariantAssociation(ObjectId As Integer)
            Dim o = GetObject(ObjectId)
            o.@variantParent = "0"
            o.<criteria>.Remove()
            Save()
        End Sub

        Public Sub ConvertObjectToVariant(ObjectId As Integer, PrimaryObjectId As Integer, Assignments As List(Of VariableAssignment))
            Dim o = GetObject(ObjectId)
            If Brief(o).VariantParentId <> 0 Then Throw New InvalidOperationException("Object " & ObjectId & " is already a variant.")
            GetObject(PrimaryObjectId).@variantParent = "-1"
            o.@variantParent = PrimaryObjectId
            SetCriteria(o, Assignments)
            Save()
        End Sub
    End Class

    Public Class ReleaseState
        Inherits Service

        Public Sub New(Context As ApplicationContext)
            MyBase.New(Context)
        End Sub

        Public Function GetAll() As List(Of Dto.ReleaseState)
            Return Root.<releaseStates>.<state>.Select(Function(s) New Dto.ReleaseState With {.ReleaseStateId = CInt(s.@id), .Name = s.@name}).ToList()
        End Function
    End Class

    Public Class Style
        Inherits Service

        Public Sub New(Context As ApplicationContext)
            MyBase.New(Context)
        End Sub

        Public Function GetAll() As List(Of StyleBrief)
            Return Root.<styles>.<style>.Select(Function(s) New StyleBrief With {.StyleId = CInt(s.@id), .Name = s.@name,
                .IsParagraphStyle = (s.@type = "paragraph")}).ToList()
        End Function
    End Class

    Public Class UserAccount
        Inherits Service

        Public Sub New(Context As ApplicationContext)
            MyBase.New(Context)
        End Sub

        Public Function GetUserByName(UserName As String) As Dto.UserAccount
            Dim user = Root.<users>.<user>.First(Function(u) u.@name = UserName)
            Return New Dto.UserAccount With {.Name = UserName, .IsSupervisor = (user.@supervisor = "true")}
        End Function
    End Class

End Namespace
