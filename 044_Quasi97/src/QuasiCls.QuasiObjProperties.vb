Option Strict On
Option Explicit On

Partial Public Class QuasiCls
    '=================================================
    'TIMING MEASUREMENTS STORED VARIABLE(S)
    '-------------------------------------------------
    '=================================================
    'PART REFERENCE USED DURING SETUP
    '-------------------------------------------------
    '=================================================
    '======================
    ' TO EMULATE QuasiObj
    '=======================
    '-----------------------------------
    ' THE TEST LIST ITSELF
    '-----------------------------------
    '-------------------------------
    ' A short list of events CoreApi
    ' must raise in order for QuasiTestApi
    ' to be generically implemented using
    ' would-be user-supplied specialized subclasses
    ' of Tests
    ' This list could be expanded in the future,
    ' but IT IS EMPHATICALLY INTENDED TO BE KEPT AS SHORT AS POSSIBLE
    '--------------------------------
    '----------------------------------
    ' A short list of events Test must wire
    ' with the Core in order to play
    ' a special role for the Core
    '-------------------------------------
    '----------------------------------
    ' A list of events providing interaction
    ' with test tab user interface
    ' THESE EVENTS ARE DRIVEN BY CORE, AND PLAY NO PART IN
    ' ITS INTERNAL OPERATION
    '----------------------------------------------------------
    '----------------------------------------------------------
    ' THREE EVENTS ARE PURE INTERFACES TO DERIVED-CLASS OVERRIDES,
    ' WHICH HAVE TO DO WITH ACQUISITION HARDWARE MANAGEMENT:
    '       ModsInitialize    acquires all hardware associated with Quasi97 Tests
    '       ModsTeminate      releases all of that acquired hardware
    '       RunTestEvent      broadcasts current scan position from CoreApi
    '       -------------------------------
    '----------------------------------

    '==========================================
    ' THESE PROPERTIES WERE FORMERLY IN QUASIOBJ
    '------------------------------------------

    '-------------------------------
    Public Property SetupFileName() As String
        'setup file name or concatenation of file and part name
    '-------------------------------
    Public Property SetupTmpFileName() As String
        'temporary copy to track progress in setup
    '----------------------------------------------
    Public Property ProductionMode() As Boolean
        'production-mode flag
    '----------------------------------------

    <Obsolete("FOR COMPATIBILITY, NOW USE AllTests")>
    Public ReadOnly Property Tests() As clsCollection
        Get
            ' Rebuilt on every read with the same keys as TestListLegacy, in its sorted key order.
            ' Both properties need TestListLegacy to be assigned, or the loop throws.
            Tests = New clsCollection
            For Each pr As KeyValuePair(Of String, TestShell) In TestListLegacy
                Tests.AddKeyed(pr.Value, pr.Key)
            Next
        End Get
    End Property
    '-----------------------------------------
    <Obsolete("FOR COMPATIBILITY, Now Use AllTests")>
    Public ReadOnly Property ColTests() As clsCollection
        Get
            ' A new collection is built on every read, so changes made to it never reach
            ' TestListLegacy.
            ColTests = New clsCollection
            For Each th As TestShell In TestListLegacy.Values
                With th
                    ' Only tests with Setup above zero are listed, and only the first shell met
                    ' for each TestID is kept, so several shells of one test give a single entry.
                    If .Setup > 0 AndAlso Not ColTests.Contains(.TestID) Then
                        ColTests.AddKeyed(.TestPtr, .TestID)
                    End If
                End With
            Next th
        End Get
    End Property
    '------------------------------------------
    Default Public Property PartReference(ByVal chnum As Byte) As String
        Get
            ' Mod 2 folds every channel onto slot 0 or 1, so even and odd channels share a
            ' reference: chnum 0, 2 and 4 read slot 0, and chnum 3 reads slot 1. The array must
            ' hold at least two elements.
            Return _PartReference(chnum Mod 2)
        End Get
        Set(ByVal value As String)
            ' Same folding as the getter, so writing channel 2 overwrites what channel 0 reads.
            _PartReference(chnum Mod 2) = value
        End Set
    End Property
    '================================================
    ReadOnly Property LastActuatorMoveTimemS As Single
        Get
            ' Returns only the stored value; nothing in this file assigns it.
            LastActuatorMoveTimemS = _LastActuatorMoveTime
        End Get
    End Property
    Public ReadOnly Property MaxReadBias As Double
        Get
            ' Read from TConfig on every access rather than cached, so config changes show at
            ' once.
            MaxReadBias = TConfig.MaxReadBias()
        End Get
    End Property
    Public ReadOnly Property MinReadBias As Double
        Get
            ' Read from TConfig on every access, like MaxReadBias.
            MinReadBias = TConfig.MinReadBias()
        End Get
    End Property

End Class
