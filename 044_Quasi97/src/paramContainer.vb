' Binds controls to named properties or fields of a parameter object and uses an ErrorProvider to
' flag controls whose bound value differs from a recorded default. addCTRLassociation adds each
' binding and hooks the control's Validated event, so every edit re-runs the default check.
' SetDefValues snapshots the current values as defaults, and isDefault or the markdefaults setter
' check them again. SysContainer narrows the source to a clsSystem and unhooks the handlers on
' dispose.
Imports System.ComponentModel

Public Class paramContainer
    Inherits UserControl
    ''' <summary>
    ''' One binding holds the control, the member name read by reflection, optional index arguments
    ''' for indexed properties, and the default kept as a string for comparison.
    ''' </summary>
    Public Class CtPropAssoc
        Public ctrl As Control
        Public PropName As String
        Public PropIdx() As Object
        Public DefValue As String
        Public Sub New(c As Control, pn As String, Optional dv As String = Nothing, Optional pi() As Object = Nothing)
            ctrl = c : PropName = pn : PropIdx = pi : DefValue = dv
        End Sub

        ' gets value converted to string
        Friend Function GetValue(paramSource As Object) As String
            Dim pi As Reflection.PropertyInfo =
                paramSource.GetType().GetProperty(PropName)
            If pi IsNot Nothing Then
                Return pi.GetValue(paramSource, PropIdx).ToString
            Else 'else we expect it to be a field
                Return paramSource.GetType.GetField(PropName).GetValue(paramSource).ToString
            End If
        End Function
    End Class

    Private _paramSource As Object
    Public Overridable Property paramSource As Object
        Get
            Return _paramSource
        End Get
        Set(value As Object)
            _paramSource = value
        End Set
    End Property
    Private _markDefaults As Boolean
    Public Property markdefaults() As Boolean
        Get
            Return _markDefaults
        End Get
        Set(value As Boolean)
            _markDefaults = value
            For Each CtPR As CtPropAssoc In CTRLList
                FlagDefaultOnCtrl(CtPR.ctrl, CtPR)
            Next
        End Set
    End Property
    Public GrouptLabel As String
    Public CTRLList As New List(Of CtPropAssoc)
    Public ep As ErrorProvider

    Public Sub SetDefValues(refObj As Object)
        ' Overwrites each stored default with the source's current value, so right after this call
        ' isDefault returns True.
        If paramSource Is Nothing Then Exit Sub
        For Each cli As CtPropAssoc In CTRLList
            cli.DefValue = cli.GetValue(paramSource)
        Next
    End Sub
    Public Sub FlagDefaultOnCtrl(c As Control, Optional cli As CtPropAssoc = Nothing)
        ' ep must be assigned before any call reaches here. When cli is omitted, the binding is
        ' found by control reference. Example: with markdefaults on, DefValue "160" and current
        ' value "500" give the error text "Default Rate is 160" for a property named Rate.
        If paramSource Is Nothing Then Exit Sub

        If cli Is Nothing Then cli = CTRLList.Find(Function(x) x.ctrl Is c)
        If cli IsNot Nothing Then
            If (Not markdefaults OrElse cli.DefValue = cli.GetValue(paramSource)) Then
                ep.SetError(cli.ctrl, "")
            Else
                ep.SetError(cli.ctrl,
                            $"Default {cli.PropName} is " & Convert.ToString(cli.DefValue))
            End If
        End If
    End Sub
    Public Function isDefault() As Boolean
        ' Returns False when there is no source. It flags each control while scanning, so controls
        ' after the first differing one keep their previous marker.
        If paramSource Is Nothing Then Return False
        For Each cli As CtPropAssoc In CTRLList
            FlagDefaultOnCtrl(cli.ctrl)
            If cli.GetValue(paramSource) <> cli.DefValue Then Return False 'stop at the first non-default
        Next
        Return True
    End Function

    Public Sub addCTRLassociation(ct As Control, propName As String, dV As String, ParamArray pi() As Object)
        ' Each call adds a Validated handler, so calling twice for one control gives two handlers.
        CTRLList.Add(New CtPropAssoc(ct, propName, dV, pi))
        AddHandler ct.Validated, AddressOf genericValidated
    End Sub
    Public Sub removeAllAssociations()
        For Each cp As CtPropAssoc In CTRLList
            RemoveHandler cp.ctrl.Validated, AddressOf genericValidated
        Next
    End Sub
    Private Sub genericValidated(sender As Object, e As EventArgs)
        FlagDefaultOnCtrl(sender)
    End Sub
End Class


Public Class SysContainer : Inherits paramContainer
    Protected _sys As clsSystem
    ''' <summary>
    ''' Reads and writes the typed _sys field, so assigning an object that is not a clsSystem fails
    ''' at the conversion.
    ''' </summary>
    Public Overrides Property paramSource() As Object
        Get
            Return _sys
        End Get
        Set(value As Object)
            _sys = value
        End Set
    End Property

    Private Sub ucMagneticField_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        removeAllAssociations()
    End Sub
    Protected Sub TextBoxDataValidator(sender As Object, e As System.ComponentModel.CancelEventArgs)
        ' Passes this container's ErrorProvider to the shared textbox validation handler for its
        ' messages.
        gModMain.TextboxValidationHandler(sender, e, ep)
    End Sub

End Class
