' Plain stand-ins for the host program: its plug-in base, dialog and report events, plug-in
' manager, plan and selection, session values, properties and sign-in. The host itself (the
' facility-management desktop) is not rebuilt; the example program sets these values.
Imports System.Configuration
Imports System.Xml.Linq
Imports TORTERIO.XMLStructure
Imports TORTERIO.XMLStructure.XMLDocument

Namespace TORTERIO.XMLStructure.XMLDocument

    ''' <summary>A plan: an XML file whose room elements carry the room keys (&lt;room key="..."/&gt;).</summary>
    Public Class XMLDoc
        Public ReadOnly Property XMLPath As String

        Public Sub New(ByVal path As String)
            XMLPath = path
        End Sub

        Public Function GetRoomKeys() As String()
            Return XDocument.Load(XMLPath).Descendants("room").Select(Function(r) CStr(r.Attribute("key"))).ToArray()
        End Function
    End Class

End Namespace

Namespace TORTERIO.XMLStructure

    Public Interface IDataProvider
        ReadOnly Property Name As String
        Function QueryData(ByVal Doc As XMLDoc) As Object
        ReadOnly Property SupportsPublishDataByData As Boolean
        ReadOnly Property SupportsPublishDataByDoc As Boolean
        ReadOnly Property SupportsPulishAll As Boolean
        ReadOnly Property SupportsQuery As Boolean
    End Interface

    Public Interface IElementsDataProvider
        Inherits IDataProvider
        ReadOnly Property ProvidedName As String
        ReadOnly Property ProvidedName2 As String
        ReadOnly Property ProvidedName3 As String
        Function PublishAll(ByVal Doc As XMLDoc) As Integer
        Function PublishData(ByVal Doc As XMLDoc) As Integer
        Function PublishData(ByVal data As IList) As Integer
    End Interface

    Public Class PropertyValue
        Public ReadOnly Property Name As String
        Public ReadOnly Property Value As Object
        Public ReadOnly Property Title As String
        Public ReadOnly Property Category As String
        Public ReadOnly Property Description As String
        Public ReadOnly Property TypeName As String

        Public Sub New(ByVal name As String, ByVal value As Object, ByVal title As String, ByVal category As String, ByVal description As String, ByVal typeName As String)
            Me.Name = name
            Me.Value = value
            Me.Title = title
            Me.Category = category
            Me.Description = description
            Me.TypeName = typeName
        End Sub
    End Class

End Namespace

Namespace TORTERIO.PlugInLib

    <AttributeUsage(AttributeTargets.Class)>
    Public Class PlugInInfoAttribute
        Inherits Attribute
        Public Sub New(ByVal name As String, ByVal visible As Boolean, ByVal title As String, ByVal webOnly As Boolean, ByVal helpFile As String, ByVal hasReports As Boolean)
        End Sub
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class SecurityInfoAttribute
        Inherits Attribute
        Public Sub New(ByVal secured As Boolean, ByVal policies As String())
        End Sub
    End Class

    ''' <summary>
    ''' The host's plug-in manager: the registered data providers, and what they publish per target,
    ''' key and object key.
    ''' </summary>
    Public Class PlugInManager

        Public Shared Property ReportsPath As String = ""

        Private ReadOnly m_Providers As New List(Of IDataProvider)
        Private ReadOnly m_Published As New Dictionary(Of String, Dictionary(Of String, PropertyValue))

        ''' <summary>Targets and keys published without an object: the triggers ("Eigenschaftenfärbung|KOSTMan").</summary>
        Public ReadOnly Property Triggers As New List(Of String)

        Public Event DataChanged(ByVal key As String)

        Public Sub RegisterDataProvider(ByVal provider As IDataProvider)
            m_Providers.Add(provider)
        End Sub

        Public Sub PublishAll(ByVal Doc As XMLDoc)
            For Each dataProvider In m_Providers.OfType(Of IElementsDataProvider)().Where(Function(p) p.SupportsPulishAll)
                dataProvider.PublishAll(Doc)
            Next
        End Sub

        Public Sub PublishInformation(ByVal target As String, ByVal key As String, ByVal objectKey As Object, ByVal data As Dictionary(Of String, PropertyValue))
            If objectKey Is Nothing Then
                Triggers.Add(target & "|" & key)
            ElseIf data Is Nothing Then
                m_Published.Remove(target & "|" & key & "|" & objectKey.ToString)
            Else
                m_Published(target & "|" & key & "|" & objectKey.ToString) = data
            End If
        End Sub

        Public Function GetPublished(ByVal target As String, ByVal key As String, ByVal objectKey As String) As Dictionary(Of String, PropertyValue)
            Dim data As Dictionary(Of String, PropertyValue) = Nothing
            m_Published.TryGetValue(target & "|" & key & "|" & objectKey, data)
            Return data
        End Function

        Public Sub CollectedDataChanged(ByVal key As String)
            RaiseEvent DataChanged(key)
        End Sub
    End Class

End Namespace

Namespace TORTERIO

    ''' <summary>The host's current plan and selection.</summary>
    Public Class ObjectKeyProvider

        Public Shared Event PlanClosed As EventHandler
        Public Shared Event SelectionChanged As EventHandler

        Public Shared Property CurrentPlan As XMLDoc
        Private Shared m_Selection As String() = {}

        Public Shared Sub ClosePlan()
            CurrentPlan = Nothing
            m_Selection = {}
            RaiseEvent PlanClosed(Nothing, EventArgs.Empty)
        End Sub

        Public Shared Sub SetSelection(ByVal roomKeys As String())
            m_Selection = roomKeys
            RaiseEvent SelectionChanged(Nothing, EventArgs.Empty)
        End Sub

        ''' <summary>The floor ids (first 14 characters of a room key) of a plan's rooms, or Nothing.</summary>
        Public Shared Function GetFloorIds_FromROOMs_Arr(ByVal Doc As XMLDoc) As String()
            If Doc Is Nothing Then Return Nothing
            Dim ids = Doc.GetRoomKeys().Select(Function(k) k.Substring(0, 14)).Distinct().ToArray()
            Return If(ids.Length = 0, Nothing, ids)
        End Function

        ''' <summary>The current plan's floor ids, comma separated.</summary>
        Public Shared Function GetFloorIds_FromROOMs_SQLIn() As String
            Return String.Join(",", If(GetFloorIds_FromROOMs_Arr(CurrentPlan), New String() {}))
        End Function

        ''' <summary>The selected room keys, comma separated (the plan holds rooms only, so every layer gives them).</summary>
        Public Shared Function GetRKVIds_FromCurrentSel_SQLIn(ByVal layer As String) As String
            Return String.Join(",", m_Selection)
        End Function
    End Class

End Namespace

Namespace TORTERIO.BLL.Common

    Public Class SessionService
        Private Shared ReadOnly m_Values As New Dictionary(Of String, Object)

        Public Shared Sub [Set](ByVal key As String, ByVal value As Object)
            m_Values(key) = value
        End Sub

        Public Shared Function [Get](ByVal key As String, ByVal defaultValue As Object) As Object
            Return If(m_Values.ContainsKey(key), m_Values(key), defaultValue)
        End Function
    End Class

    ''' <summary>Host properties: the host's appSettings, overridden by Set.</summary>
    Public Class PropertyService
        Private Shared ReadOnly m_Values As New Dictionary(Of String, String)

        Public Shared Sub [Set](ByVal key As String, ByVal value As Object)
            m_Values(key) = CStr(value)
        End Sub

        Public Shared Function [Get](Of T)(ByVal key As String, ByVal defaultValue As T) As T
            Dim value = If(m_Values.ContainsKey(key), m_Values(key), ConfigurationManager.AppSettings(key))
            Return If(value Is Nothing, defaultValue, CType(Convert.ChangeType(value, GetType(T)), T))
        End Function
    End Class

End Namespace

Namespace TORTERIO.BLL.DRARALIO

    Public Class DRARALIOUser
        Public Property ID As Integer
        Public Property Name As String
        Public Property Organisation As String
        Public Property AllowRead As Boolean = True
        Public Property AllowWrite As Boolean = True
        Public Property GroupLevel As Integer
    End Class

End Namespace

Namespace TORTERIO.BLL

    Public Class DRARALIOSecurityPolicy
        Public Property AllowRead As Boolean
        Public Property AllowWrite As Boolean
        Public Property GroupLevel As Integer
    End Class

    ''' <summary>Sign-in stand-in: the host signs a user in; every policy gives that user's rights.</summary>
    Public Class DRARALIOSecurityProvider
        Public Shared Property CurrentUser As New DRARALIO.DRARALIOUser

        Public Shared Function GetInheritedSecPolicyProjectDependend(ByVal policyName As String, ByVal objectId As String) As DRARALIOSecurityPolicy
            Return New DRARALIOSecurityPolicy With {.AllowRead = CurrentUser.AllowRead, .AllowWrite = CurrentUser.AllowWrite, .GroupLevel = CurrentUser.GroupLevel}
        End Function
    End Class

End Namespace

Namespace RkvDesktopBridge

    Public Class ModuleDialogEventArgs
        Inherits EventArgs
        Public ReadOnly Property DialogName As String
        Public Property ShouldReload As Boolean

        Public Sub New(ByVal dialogName As String)
            Me.DialogName = dialogName
        End Sub
    End Class

    Public Class ShowReportEventArgs
        Inherits EventArgs
        Public ReadOnly Property VersionID As Integer

        Public Sub New(ByVal versionID As Integer)
            Me.VersionID = versionID
        End Sub
    End Class

End Namespace

Namespace WebPlugInLib

    ''' <summary>Base of the host's plug-in controls; the host hands in its data source.</summary>
    Public MustInherit Class AbstractWebPlugInUC
        Inherits UserControl

        Protected m_ds As TORTERIODataSource

        Protected Sub New(ByVal name As String)
        End Sub

        Public Property DataSource As TORTERIODataSource
            Get
                Return m_ds
            End Get
            Set(value As TORTERIODataSource)
                m_ds = value
            End Set
        End Property

        Public Overridable Sub OnShowModuleDialog(ByVal sender As Object, ByVal e As RkvDesktopBridge.ModuleDialogEventArgs)
        End Sub

        Public Overridable Sub Reports_Click(ByVal sender As Object, ByVal e As RkvDesktopBridge.ShowReportEventArgs)
        End Sub
    End Class

End Namespace
