' Keeps the catalogue of measurement channels: base channels are the hardware objects registered
' at runtime, and custom channels are user-named, enable-able views of a base that carry their own
' saved property values. Registering a base discovers its settable properties by reflection,
' records its interface names and pushes the result into every custom channel that names it.
' Custom channels are saved to and restored from a "TestChannels" table in an Access database,
' with their property values held as XML. Selecting a channel through CurrentCustomChannel undoes
' the previous channel's settings, then points DCChannel and ACchannel at the new base and
' configures it.
Imports Q97Shared

Public Class clsPreampBar
    Inherits clsPreampHSA

End Class

'A DC gain stage: Gain(ch) gives the gain of the stage for a channel.
Public Class iDCSource
    Inherits LinCal
    Public Sub New(ByVal chanGain As ByChanGet)
        Gain = chanGain
    End Sub
End Class
Public Class clsChannelManager
    ''' <summary>
    ''' Tag strings that base channels report as ChannelTag; RA is also the tag of the DC channel
    ''' created before any selection.
    ''' </summary>
    Public Class commonCHTags
        Public Shared RA As String = "Reader"
        Public Shared RB As String = "RD-B"
        Public Shared RC As String = "RD-C"
        Public Shared WR As String = "Writer"
        Public Shared AUX As String = "Aux"
        Public Shared EA As String = "ELGA"
        Public Shared EB As String = "ELGB"
        Public Shared EC As String = "ELGC"
        Public Shared ED As String = "ELGD"
    End Class

    Public BaseChannels As New List(Of BaseChannel)
    Public CustomChannels As New List(Of CustomChannel)
    Private ErrModID As String = "clsChannelManager"
    Private TestLUT As New Dictionary(Of String, String)
    Public dbPTR As OleDb.OleDbConnection
    ''' <summary>
    ''' Initial DC channel, used until CurrentCustomChannel assigns a registered base object or the
    ''' default channel.
    ''' </summary>
    Private _DCChannel As New clsQuasiResChannel(2) With {.ChannelTag = commonCHTags.RA, .SubChannels = 2}
    Public Property DCChannel() As iResChannel
        Set(ByVal value As iResChannel)
            _DCChannel = value
        End Set
        Get
            Return _DCChannel
        End Get
    End Property
    Private _ACchannel As iACChannel = New clsdefACChannel()
    Public Property ACchannel() As iACChannel
        Set(ByVal value As iACChannel)
            _ACchannel = value
        End Set
        Get
            Return _ACchannel
        End Get
    End Property
    Private _WRSrc As iSource
    Public Property WRSrc() As iSource
        Set(ByVal value As iSource)
            _WRSrc = value
        End Set
        Get
            Return _WRSrc
        End Get
    End Property
    'main board amplifier that follows the DC channel's gain stage
    Public AmpSource As New iDCSource(Function(ch As Short) MainBrd.AmpGain(ch))
    ''' <summary>
    ''' One registered hardware channel, keyed by CHName, which always equals the MeasChannel's
    ''' ChannelTag; chanProps holds the discovered properties with their defaults, and Interfaces
    ''' holds the short interface names used for filtering.
    ''' </summary>
    Public Class BaseChannel
        Private _CHName As String = ""
        Public Property CHName() As String
            Get
                Return _CHName
            End Get
            Set(ByVal value As String)
                _CHName = value
            End Set
        End Property
        Public objPtr As MeasChannel = Nothing
        Public chanProps As New List(Of DiscoveredAPI)
        Public Interfaces As New List(Of String)
        Public Sub New(ByVal chn As String)
            CHName = chn
        End Sub
        Public ReadOnly Property isRegistered As Boolean
            Get
                Return objPtr IsNot Nothing
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A user's saved configuration of a base channel, linked by BaseChanStr so it can outlive
    ''' unregistering and re-registering of that base.
    ''' </summary>
    Public Class CustomChannel
        Implements System.ICloneable
        Private _UserName As String = ""
        Public Property UserName() As String
            Get
                Return _UserName
            End Get
            Set(ByVal value As String)
                _UserName = value
            End Set
        End Property
        Private _Enable As Boolean = True
        Public Property Enable() As Boolean
            Get
                Return _Enable
            End Get
            Set(ByVal value As Boolean)
                _Enable = value
            End Set
        End Property
        ''' <summary>
        ''' Set only through InitFromBase; Nothing means no registered base is currently known for
        ''' BaseChanStr.
        ''' </summary>
        Private _Base As BaseChannel
        Public ReadOnly Property Base() As BaseChannel
            Get
                Return _Base
            End Get
        End Property
        Private _BaseChanStr As String = ""
        Public Property BaseChanStr() As String
            Get
                Return _BaseChanStr
            End Get
            Set(ByVal value As String)
                _BaseChanStr = value
            End Set
        End Property
        Public chanProps As New List(Of DiscoveredAPI)
        Public ReadOnly Property BaseUnknown As Boolean
            Get
                Return _Base Is Nothing
            End Get
        End Property
        ''' <summary>
        ''' The copy starts with an empty chanProps, so InitFromBase gives it fresh clones of the
        ''' base's properties at their default values, not this channel's values; BaseChanStr is not
        ''' copied.
        ''' </summary>
        Public Function Clone() As Object Implements System.ICloneable.Clone
            Dim copy As New CustomChannel With {.UserName = Me.UserName, .Enable = Me.Enable}
            copy.InitFromBase(Me.Base)
            For i As Integer = 0 To copy.chanProps.Count - 1
                copy.chanProps(i).PropValue = copy.chanProps(i).PropValue
            Next
            Return copy
        End Function
        ''' <summary>
        ''' Merges base properties into chanProps by UserFriendlyName. Example: base has A and B,
        ''' saved list has A and C; the result is C, then a clone of A carrying the saved A value,
        ''' then a clone of B at its default. Saved entries unknown to the base stay in the list.
        ''' </summary>
        Public Sub InitFromBase(ByVal bch As BaseChannel)
            _Base = bch
            ' With no base, the saved properties are only disconnected, not removed, so their
            ' values survive until the base registers again.
            If bch Is Nothing Then
                For i As Integer = 0 To chanProps.Count - 1
                    chanProps(i).Disconnect()
                Next
                Return
            End If
            For i As Integer = 0 To bch.chanProps.Count - 1
                Dim c As DiscoveredAPI = bch.chanProps(i).Clone
                'choose the values that have been saved:
                Dim a As DiscoveredAPI = chanProps.Find(Function(p) p.UserFriendlyName = c.UserFriendlyName)
                If a IsNot Nothing Then
                    chanProps.Remove(a)
                    c.PropValue = a.PropValue
                Else
                    c.PropValue = c.DefaultValue
                End If
                chanProps.Add(c)
            Next
        End Sub
        Public Function StoretoXMLString() As String
            Dim J As New Text.StringBuilder
            ' ToList hands the serializer a separate list object, so serialization cannot reorder
            ' or change chanProps itself.
            Dim objList As New APIList With {.APIs = chanProps.ToList}
            Dim wrSettings As New Xml.XmlWriterSettings
            wrSettings.Indent = False
            Using writer = New IO.StringWriter(J)
                Using xwr = New Xml.XmlTextWriter(writer)
                    objList.Serialize(xwr)
                End Using
            End Using
            Return J.ToString
        End Function
        Public Sub RestoreFromXMLString(ByVal chConfig As String)
            ' An empty configuration leaves the current property values untouched.
            If chConfig = "" Then Return
            ' The live chanProps list is given to APIList, so deserialization acts on this
            ' channel's existing property objects.
            Dim l As New APIList With {.APIs = chanProps}
            Using writer = New IO.StringReader(chConfig)
                Using xwr = New Xml.XmlTextReader(writer)
                    l.Deserialize(xwr)
                End Using
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' Device types of the tests' channel lists: the current channel, then the bar's channels in
    ''' "DC Measure" order. Custom pin-mux channels follow ELGD.
    ''' </summary>
    Public Enum eChannelTypes As Short
        Channel = 0
        Reader = 1
        Aux = 2
        ELGA = 3
        ELGB = 4
        ELGC = 5
        ELGD = 6
    End Enum

    ''' <summary>
    ''' The enabled custom channel with this user name, else Nothing.
    ''' </summary>
    Public Function GetChannel(ByVal name As String) As CustomChannel
        Return CustomChannels.Find(Function(p) p.UserName = name And p.Enable)
    End Function

    ''' <summary>
    ''' The enabled custom channels, in list order, whose registered base object is of type t
    ''' (a class or an interface such as iPinMuxChannel).
    ''' </summary>
    Public Function GetCustomChannels(ByVal t As Type) As List(Of CustomChannel)
        ' AndAlso order matters: the BaseUnknown test must run before p.Base.objPtr is read.
        Return CustomChannels.FindAll(Function(p) p.Enable AndAlso Not p.BaseUnknown AndAlso t.IsInstanceOfType(p.Base.objPtr))
    End Function

    Const MyTable As String = "TestChannels"
    Public Const DefaultChannelConstant As String = "SingleRD"
    ''' <summary>
    ''' Starts at the default constant, so the first assignment to CurrentCustomChannel never undoes
    ''' a previous channel.
    ''' </summary>
    Private _CurrentCustomChannel As String = DefaultChannelConstant
    ''' <summary>
    ''' A tag seen for the first time creates a BaseChannel; a known but unregistered tag gets this
    ''' object; a tag that is already registered is skipped, so a second object with the same tag
    ''' never replaces the first.
    ''' </summary>
    Public Sub RegisterBaseChannel(ByVal chan As MeasChannel)
        Dim bch As BaseChannel = BaseChannels.Find(Function(p) p.CHName = chan.ChannelTag)
        Dim skip As Boolean = False
        If bch Is Nothing Then
            bch = New BaseChannel(chan.ChannelTag) With {.objPtr = chan}
            BaseChannels.Add(bch)
        ElseIf Not bch.isRegistered Then
            bch.objPtr = chan
        Else
            skip = True
        End If
        If Not skip Then
            ' Refreshes the property list from the object, keeping any values already held under
            ' the same names.
            ExploreMembers(chan, bch.chanProps)
            bch.Interfaces.Clear()
            For Each bci As Type In bch.objPtr.GetType.GetInterfaces
                bch.Interfaces.Add(bci.Name)
            Next
            ' Defaults are taken from the object's current state before the custom channels are
            ' linked, so those without saved values start from the hardware's present settings.
            GetDefaultsFromPropValues(bch)
            NewBaseChannel(bch)
        End If
    End Sub
    Private Sub NewBaseChannel(ByVal bch As BaseChannel)
        For Each chan As CustomChannel In CustomChannels
            If chan.BaseChanStr = bch.CHName Then
                chan.InitFromBase(bch)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Numeric values with a decimal point are stored to three decimals, so "1.23456" becomes
    ''' "1.235"; "2" and non-numeric text such as "abc" are stored as read.
    ''' </summary>
    Public Shared Sub GetDefaultsFromPropValues(ByVal bc As BaseChannel)
        For i As Integer = 0 To bc.chanProps.Count - 1
            Dim pv As String = bc.chanProps(i).GetCurrentPropValue(False)
            If Not IsNumeric(pv) Then
                bc.chanProps(i).SetDefaultValue(pv)
            ElseIf pv.Contains(".") Then
                bc.chanProps(i).SetDefaultValue(Double.Parse(pv).ToString("F3"))
            Else
                bc.chanProps(i).SetDefaultValue(pv)
            End If
        Next
    End Sub
    ''' <summary>
    ''' The BaseChannel entry is dropped, but custom channels keep BaseChanStr and their property
    ''' values; a later RegisterBaseChannel with the same tag reattaches them through
    ''' NewBaseChannel.
    ''' </summary>
    Public Sub UnregisterBaseChannel(ByVal chan As MeasChannel)
        Dim bch As BaseChannel = BaseChannels.Find(Function(p) p.CHName = chan.ChannelTag)
        If bch IsNot Nothing Then
            BaseChannels.Remove(bch)
        End If
        'reset to default
        For Each cc In CustomChannels
            If cc.BaseChanStr = chan.ChannelTag Then
                cc.InitFromBase(Nothing)
            End If
        Next
    End Sub
    ''' <summary>
    ''' An empty path closes and forgets the connection; any other path builds an ACE OLEDB
    ''' connection string and reloads the custom channels at once. The connection is left closed
    ''' between calls, since the load and save routines open and close it themselves.
    ''' </summary>
    Public Sub SetDBase(ByVal newdbase As String)
        Dim ConnBuilder = New OleDb.OleDbConnectionStringBuilder With {.Provider = "Microsoft.ACE.OLEDB.12.0"}
        Try
            If newdbase = "" Then
                If dbPTR IsNot Nothing AndAlso dbPTR.State <> ConnectionState.Closed Then
                    dbPTR.Close()
                End If
                dbPTR = Nothing
                TestLUT.Clear()
            Else
                TestLUT.Clear()
                dbPTR = New OleDb.OleDbConnection
                ConnBuilder.DataSource = newdbase
                dbPTR.ConnectionString = ConnBuilder.ConnectionString
                RestoreParameters()
            End If
        Catch ex As Exception
            ExceptionHandler(ex.Source & " ", ex, ErrModID)
        End Try
    End Sub
    Public Sub RestoreParameters()
        If dbPTR Is Nothing Then Exit Sub
        Dim reader As OleDb.OleDbDataReader
        Try
            dbPTR.Open()
            ' The custom list is emptied before the row check, so an empty table ends with only
            ' the defaults built from the registered base channels; the Finally block still closes
            ' the connection after that early Return.
            CustomChannels.Clear()
            ' SortOrder is the list index written by StoreParameters, so the saved order of the
            ' channels is restored.
            Dim myCmd As New OleDb.OleDbCommand("SELECT * FROM " & MyTable & " ORDER BY SortOrder", dbPTR)
            reader = myCmd.ExecuteReader
            If Not reader.HasRows Then
                CreateDefaultChannelList()
                Return
            End If
            'clear list of TestChannels:
            CustomChannels.Clear()
            'iterate through the result set and add to collection:
            While reader.Read
                Dim jj As CustomChannel = New CustomChannel
                Dim bs As String = reader.Item("ChannelBase")
                ' The base is looked up in modMain.ChanMan's list, which is this instance's list
                ' only when this object is that shared manager.
                Dim bc As BaseChannel = modMain.ChanMan.BaseChannels.Find(Function(p) p.CHName = bs)
                jj.BaseChanStr = bs
                If bc IsNot Nothing Then
                    ' Linking before RestoreFromXMLString means the saved XML values are applied
                    ' to the base's property objects; with no base, the XML is applied to an empty
                    ' list.
                    jj.InitFromBase(bc)
                End If
                jj.UserName = reader.Item("ChannelName").ToString
                ' Implicit conversion turns the stored text, for example "True", into the Boolean.
                jj.Enable = reader.Item("Enable").ToString
                jj.RestoreFromXMLString(reader("ChannelConfiguration").ToString)
                CustomChannels.Add(jj)
            End While
        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModID)
        Finally
            If (dbPTR.State <> ConnectionState.Closed) Then
                dbPTR.Close()
            End If
        End Try
    End Sub
    Public Sub StoreParameters()
        If dbPTR Is Nothing Then Exit Sub
        Try
            dbPTR.Open()
            ' The whole table is rewritten: every row is deleted, then each custom channel is
            ' inserted with its list index as SortOrder.
            Dim myCmd As New OleDb.OleDbCommand("DELETE * FROM " & MyTable, dbPTR)
            Call myCmd.ExecuteNonQuery()
            For i As Integer = 0 To CustomChannels.Count - 1
                Dim cc As CustomChannel = CustomChannels.Item(i)
                Dim stoStr As String = cc.StoretoXMLString
                ' OleDb uses positional "?" placeholders, so the parameters must be added in the
                ' same order as the column list; their names are not used for matching.
                myCmd.CommandText = "INSERT INTO " & MyTable & " (ChannelName,Enable,SortOrder,ChannelBase,ChannelConfiguration) VALUES (?,?,?,?,?)"
                myCmd.Parameters.Clear()
                myCmd.Parameters.AddWithValue("@ChannelName", cc.UserName)
                myCmd.Parameters.AddWithValue("@Enable", cc.Enable)
                myCmd.Parameters.AddWithValue("@SortOrder", i)
                myCmd.Parameters.AddWithValue("@ChannelBase", cc.BaseChanStr)
                ' Given as a long text type because the XML configuration can exceed a short text
                ' column.
                myCmd.Parameters.Add("@ChannelConfiguration", OleDb.OleDbType.LongVarWChar).Value = stoStr
                Call myCmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModID)
        Finally
            If (dbPTR.State <> ConnectionState.Closed) Then
                dbPTR.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Adds one enabled custom channel, named after the tag, for each registered base that no
    ''' custom channel refers to yet; existing ones are left alone.
    ''' </summary>
    Public Sub CreateDefaultChannelList()
        For Each bc As BaseChannel In BaseChannels
            Dim bcs As String = bc.CHName
            If Not CustomChannels.Exists(Function(p) p.BaseChanStr = bcs) Then
                Dim cc As New CustomChannel With {.UserName = bcs, .BaseChanStr = bcs}
                cc.Enable = True
                cc.InitFromBase(bc)
                CustomChannels.Add(cc)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The first custom channel is offered even when disabled; any other must be enabled, and each
    ''' needs a registered base. Every name in RequiredChannelInterface must appear among the base
    ''' object's interface names, so requiring "iResChannel" and "iACChannel" excludes a base that
    ''' only implements iResChannel.
    ''' </summary>
    Public Sub GenerateChannelList(ct As clsQSTTestNET, ByRef cl() As String)
        Dim loc As New List(Of String)
        Try
            Dim reqlist() As String = ct.RequiredChannelInterface
            For i As Integer = 0 To CustomChannels.Count - 1
                Dim cc As CustomChannel = CustomChannels(i)
                If (cc.Enable = True Or i = 0) And Not cc.BaseUnknown Then
                    Dim addit As Boolean = True
                    Dim BaseInterfaces() As System.Type = cc.Base.objPtr.GetType.GetInterfaces
                    If reqlist.Length > 0 Then
                        For Each intn As String In reqlist
                            Dim pfound As Boolean = False
                            For ii As Integer = 0 To BaseInterfaces.Count - 1
                                If BaseInterfaces(ii).Name = intn Then
                                    pfound = True
                                    Exit For
                                End If
                            Next
                            If Not pfound Then
                                addit = False
                            End If
                        Next
                    End If
                    If addit Then 'list empty or all interfaces found
                        loc.Add(CustomChannels(i).UserName)
                    End If
                End If
            Next
            ' cl is assigned only here, so on an exception the caller's array is left as it was.
            cl = loc.ToArray
        Catch ex As Exception
            ExceptionHandler("GenerateChannelList", ex, ErrModID)
        End Try
    End Sub
    Public Property CurrentCustomChannel() As String
        Get
            Return _CurrentCustomChannel
        End Get
        Set(ByVal value As String)
            Try
                ' Switching away from a real, registered channel first asks its base object to
                ' undo the settings applied from its properties; reassigning the same name skips
                ' the undo.
                Dim lastch As CustomChannel = CustomChannels.Find(Function(p) p.UserName = _CurrentCustomChannel)
                If _CurrentCustomChannel <> DefaultChannelConstant And lastch IsNot Nothing Then
                    If Not lastch.BaseUnknown AndAlso _CurrentCustomChannel <> value Then
                        'den alten Channel zurücksetzen:
                        lastch.Base.objPtr.UndoModifications(lastch.chanProps.ToDictionary(Of String)(Function(a) a.UserFriendlyName))
                    End If
                End If
                If value <> DefaultChannelConstant Then
                    ' The lookup ignores Enable, so a disabled channel can still be selected by
                    ' name.
                    Dim thisch As CustomChannel = CustomChannels.Find(Function(p) p.UserName = value)
                    If thisch IsNot Nothing AndAlso Not thisch.BaseUnknown Then
                        Dim bch As BaseChannel = thisch.Base
                        ' Interface names recorded at registration decide whether the base also
                        ' becomes the DC channel, the AC channel, both, or neither.
                        If bch.Interfaces.Contains("iResChannel") Then
                            Me.DCChannel = bch.objPtr
                        End If
                        If bch.Interfaces.Contains("iACChannel") Then
                            Me.ACchannel = bch.objPtr
                        End If
                        bch.objPtr.SelectMe()
                        'configure the channel:
                        bch.objPtr.FullConfigure(thisch.chanProps.ToDictionary(Of String)(Function(a) a.UserFriendlyName))
                    Else
                        Dim msg = "Can not find " & value & " among registered channels"
                        gUserMsgBox(msg, vbInformation + vbOKOnly, "Quasi 97", 0)
                    End If
                Else
                    ' The default constant selects the configuration's default channel for both
                    ' the DC and AC roles.
                    Dim CH As MeasChannel = TConfig.SelectDefaultChannel
                    Me.DCChannel = CH
                    Me.ACchannel = CH
                End If
            Catch ex As Exception
                ExceptionHandler("CurrentCustomChannel", ex, ErrModID)
            End Try
            ' The stored name changes even when the channel was not found or configuration failed.
            _CurrentCustomChannel = value
        End Set
    End Property

    ''' <summary>
    ''' Only non-action members are kept, each bound to obj; a member already listed keeps its
    ''' current value and is moved to the end, a new one starts at its default, and listed members
    ''' no longer discovered remain in the list.
    ''' </summary>
    Private Sub ExploreMembers(ByVal obj As Object, ByRef curList As List(Of DiscoveredAPI))
        If obj Is Nothing Then Return
        'discover API members of the baseclass:
        Dim bases As New APIList
        bases.ExploreMembers(obj.GetType, "")
        'and add them to the "base" lists:
        For i As Integer = 0 To bases.APIs.Count - 1
            Dim bapi As DiscoveredAPI = bases.APIs(i)
            If bapi.isAction = False Then
                'in der obigen Liste wurde keine "instanceMemberPtr" hinterlegt, daher setzen:
                bapi.objPTR = obj
                'is already in list?
                Dim thisone As DiscoveredAPI = curList.Find(Function(p) p.UserFriendlyName = bapi.UserFriendlyName)
                If thisone Is Nothing Then
                    'Add
                    bapi.PropValue = bapi.DefaultValue
                Else
                    bapi.PropValue = thisone.PropValue
                    curList.Remove(thisone)
                End If
                curList.Add(bapi)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the enabled custom channel named by the test, otherwise the first custom channel's base
    ''' object, otherwise the default channel when neither has a registered base.
    ''' </summary>
    Public Function myChannel(ByVal tKey As String) As MeasChannel
        Dim chName As String = Quasi.TestListLegacy(tKey).MyChannel
        Dim ctest As CustomChannel = CustomChannels.Find(Function(p) p.UserName = chName And p.Enable)
        If ctest Is Nothing OrElse ctest.BaseUnknown Then
            ' The fallback reads the first custom channel, so the list must not be empty when the
            ' test's channel is missing, disabled or unregistered.
            If CustomChannels(0).BaseUnknown Then
                myChannel = TConfig.SelectDefaultChannel
            Else
                myChannel = CustomChannels(0).Base.objPtr
            End If
        Else
            myChannel = ctest.Base.objPtr
        End If
    End Function

    ''' <summary>
    ''' doreg picks registering or unregistering for every channel in the array, processed in array
    ''' order.
    ''' </summary>
    Public Sub RegisterBaseChannels(chs() As MeasChannel, doreg As Boolean)
        For Each mc As MeasChannel In chs
            If doreg Then
                RegisterBaseChannel(mc)
            Else
                UnregisterBaseChannel(mc)
            End If
        Next
    End Sub
End Class
