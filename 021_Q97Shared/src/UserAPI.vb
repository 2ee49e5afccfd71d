''' <summary>
''' Marks a channel property (or an action method) as a user setting that the channel manager
''' discovers, stores per custom channel and applies when the channel is configured. An indexed
''' property gives one setting per subchannel ("Bias", "Bias_1", ...). LimitsDisp holds the values
''' shown to the user; with LimitsVals, entry i of LimitsDisp stands for the value LimitsVals(i).
''' </summary>
<AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field Or AttributeTargets.Method, Inherited:=True, AllowMultiple:=False)>
Public Class UserAPI
    Inherits Attribute

    Public Property Expert As Boolean = False
    Public Property SubChannels As Integer = 1
    Public Property EmptyByDefault As Boolean = False
    Public Property isStrictLimit As Boolean = False
    Public Property LimitsDisp As String() = New String() {}
    Public Property LimitsVals As Integer() = New Integer() {}
End Class

''' <summary>
''' Marks a member holding an object (e.g. the bias source) whose own UserAPI members are discovered
''' as settings of the channel, named "Member.Setting".
''' </summary>
<AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field, Inherited:=True, AllowMultiple:=False)>
Public Class UserAPIParent
    Inherits Attribute
End Class
