Imports System.Reflection

''' <summary>
''' One user setting (or action) found on a channel through its UserAPI attributes. The value is kept
''' as text: PropValue is what the custom channel stores, DefaultValue what the base channel had.
''' ParentPath leads from the channel object (objPTR) to the object holding the member (e.g. its
''' BiasSource); index is the subchannel of an indexed property.
''' </summary>
Public Class DiscoveredAPI
    Implements ICloneable

    Public Property UserFriendlyName As String = ""
    Public Property PropValue As String = ""
    Public Property DefaultValue As String = ""
    Public objPTR As Object
    Public memInfo As MemberInfo
    Public uAPI As UserAPI
    Public isAction As Boolean
    Public CallingPath As String = ""
    Public ParentPath As FieldInfo() = New FieldInfo() {}
    Public index As Short

    ''' <summary>
    ''' A stored setting that the channel does not have (anymore).
    ''' </summary>
    Public ReadOnly Property UnknownField As Boolean
        Get
            Return uAPI Is Nothing
        End Get
    End Property

    Public Function Clone() As Object Implements ICloneable.Clone
        Return MemberwiseClone()
    End Function

    ''' <summary>
    ''' Detaches the setting from its channel object; the values stay.
    ''' </summary>
    Public Sub Disconnect()
        objPTR = Nothing
    End Sub

    Public Sub SetDefaultValue(ByVal v As String)
        DefaultValue = v
    End Sub

    ''' <summary>
    ''' Follows ParentPath from obj to the object that holds the member.
    ''' </summary>
    Private Function Target(ByVal obj As Object) As Object
        For Each f As FieldInfo In ParentPath
            If obj Is Nothing Then Exit For
            obj = f.GetValue(obj)
        Next
        Return obj
    End Function

    Private Function IndexArgs(ByVal pi As PropertyInfo) As Object()
        Dim pars() As ParameterInfo = pi.GetIndexParameters
        If pars.Length = 0 Then Return Nothing
        Return New Object() {Convert.ChangeType(index, pars(0).ParameterType)}
    End Function

    ''' <summary>
    ''' The value the channel object holds now, as shown to the user (LimitsDisp entry where
    ''' LimitsVals maps it). A setting that is empty by default reads as "" unless evenIfEmptyByDefault.
    ''' Without an object, or when the object cannot give the value, PropValue and "" are returned.
    ''' </summary>
    Public Function GetCurrentPropValue(ByVal evenIfEmptyByDefault As Boolean) As String
        If uAPI IsNot Nothing AndAlso uAPI.EmptyByDefault AndAlso Not evenIfEmptyByDefault Then Return ""
        Dim pi As PropertyInfo = TryCast(memInfo, PropertyInfo)
        If objPTR Is Nothing OrElse pi Is Nothing Then Return PropValue
        Try
            Dim v As Object = pi.GetValue(Target(objPTR), IndexArgs(pi))
            If v Is Nothing Then Return ""
            If uAPI.LimitsVals.Length > 0 AndAlso Not TypeOf v Is Boolean Then
                Dim i As Integer = Array.IndexOf(uAPI.LimitsVals, CInt(v))
                If i >= 0 AndAlso i < uAPI.LimitsDisp.Length Then Return uAPI.LimitsDisp(i)
            End If
            If TypeOf v Is [Enum] Then Return CStr(Convert.ToInt64(v))
            Return CStr(v)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Sets the member on the channel object to PropValue. An empty PropValue takes the value the
    ''' object supplies for an omitted setting (iOmmitedPropLookup), and nothing is set when there is
    ''' none. A LimitsDisp entry is turned into its LimitsVals value.
    ''' </summary>
    Public Sub ApplyValue()
        Dim pi As PropertyInfo = TryCast(memInfo, PropertyInfo)
        If objPTR Is Nothing OrElse pi Is Nothing Then Return
        Dim v As String = PropValue
        If v = "" AndAlso TypeOf objPTR Is iOmmitedPropLookup Then
            v = CType(objPTR, iOmmitedPropLookup).LookupOmmitedValue(pi.Name, index)
        End If
        If v Is Nothing OrElse v = "" Then Return
        If uAPI.LimitsVals.Length > 0 Then
            Dim i As Integer = Array.IndexOf(uAPI.LimitsDisp, v)
            If i >= 0 AndAlso i < uAPI.LimitsVals.Length Then v = CStr(uAPI.LimitsVals(i))
        End If
        Dim t As Type = pi.PropertyType
        Dim val As Object
        If t.IsEnum Then
            val = [Enum].Parse(t, v, True)
        Else
            val = CTypeDynamic(v, t)
        End If
        pi.SetValue(Target(objPTR), val, IndexArgs(pi))
    End Sub

    ''' <summary>
    ''' Runs the action method on obj; parameters take their default values.
    ''' </summary>
    Public Sub InvokeAction(ByVal obj As Object)
        Dim mi As MethodInfo = TryCast(memInfo, MethodInfo)
        If mi Is Nothing OrElse obj Is Nothing Then Return
        Dim pars() As ParameterInfo = mi.GetParameters
        Dim args(pars.Length - 1) As Object
        For i As Integer = 0 To pars.Length - 1
            If pars(i).HasDefaultValue Then
                args(i) = pars(i).DefaultValue
            ElseIf pars(i).ParameterType.IsValueType Then
                args(i) = Activator.CreateInstance(pars(i).ParameterType)
            End If
        Next
        mi.Invoke(Target(obj), args)
    End Sub
End Class

''' <summary>
''' The settings of one channel: discovered from a channel type, and stored to / restored from XML as
''' name and value pairs.
''' </summary>
Public Class APIList
    Public APIs As New List(Of DiscoveredAPI)

    ''' <summary>
    ''' Adds the UserAPI members of t (settings and actions), named prefix & member name. Members
    ''' marked UserAPIParent, or a UserAPI field holding an object, are explored in turn with their
    ''' name as prefix. An indexed setting gives SubChannels entries: Name, Name_1, Name_2, ...
    ''' </summary>
    Public Sub ExploreMembers(ByVal t As Type, ByVal prefix As String)
        ExploreMembers(t, prefix, New FieldInfo() {})
    End Sub

    Private Sub ExploreMembers(ByVal t As Type, ByVal prefix As String, ByVal path As FieldInfo())
        Const flags As BindingFlags = BindingFlags.Public Or BindingFlags.Instance
        For Each fi As FieldInfo In t.GetFields(flags)
            If Attribute.IsDefined(fi, GetType(UserAPIParent), True) OrElse
               (Attribute.IsDefined(fi, GetType(UserAPI), True) AndAlso Not fi.FieldType.IsValueType AndAlso fi.FieldType IsNot GetType(String)) Then
                Dim p As New List(Of FieldInfo)(path)
                p.Add(fi)
                ExploreMembers(fi.FieldType, prefix & fi.Name & ".", p.ToArray)
            End If
        Next
        For Each pi As PropertyInfo In t.GetProperties(flags)
            Dim ua As UserAPI = FindAttr(pi)
            If ua Is Nothing Then Continue For
            Dim n As Integer = 1
            If pi.GetIndexParameters.Length > 0 Then n = Math.Max(ua.SubChannels, 1)
            For i As Short = 0 To CShort(n - 1)
                Dim name As String = prefix & pi.Name
                If i > 0 Then name &= "_" & i
                If APIs.Exists(Function(a) a.UserFriendlyName = name) Then Continue For
                APIs.Add(New DiscoveredAPI With {.UserFriendlyName = name, .CallingPath = prefix & pi.Name, .memInfo = pi,
                                                 .uAPI = ua, .ParentPath = path, .index = i})
            Next
        Next
        For Each mi As MethodInfo In t.GetMethods(flags)
            Dim ua As UserAPI = FindAttr(mi)
            If ua Is Nothing Then Continue For
            Dim name As String = prefix & mi.Name
            If APIs.Exists(Function(a) a.UserFriendlyName = name) Then Continue For
            APIs.Add(New DiscoveredAPI With {.UserFriendlyName = name, .CallingPath = name, .memInfo = mi,
                                             .uAPI = ua, .ParentPath = path, .isAction = True})
        Next
    End Sub

    ''' <summary>
    ''' The UserAPI of a member; an override without one takes the attribute of the member it overrides.
    ''' </summary>
    Private Shared Function FindAttr(ByVal m As MemberInfo) As UserAPI
        Dim a() As Attribute = Attribute.GetCustomAttributes(m, GetType(UserAPI), True)
        If a.Length = 0 Then Return Nothing
        Return CType(a(0), UserAPI)
    End Function

    Public Sub Serialize(ByVal w As Xml.XmlWriter)
        w.WriteStartElement("APIList")
        For Each a As DiscoveredAPI In APIs
            w.WriteStartElement("API")
            w.WriteAttributeString("Name", a.UserFriendlyName)
            w.WriteAttributeString("Value", a.PropValue)
            w.WriteEndElement()
        Next
        w.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Sets the stored values on the settings of the same name; a stored setting the list lacks is
    ''' added as an unknown field.
    ''' </summary>
    Public Sub Deserialize(ByVal r As Xml.XmlReader)
        While r.Read
            If r.NodeType = Xml.XmlNodeType.Element AndAlso r.Name = "API" Then
                Dim name As String = r.GetAttribute("Name")
                Dim a As DiscoveredAPI = APIs.Find(Function(p) p.UserFriendlyName = name)
                If a Is Nothing Then
                    a = New DiscoveredAPI With {.UserFriendlyName = name}
                    APIs.Add(a)
                End If
                a.PropValue = r.GetAttribute("Value")
            End If
        End While
    End Sub
End Class
