' Reads the chip's identification fields and records them as test results through the iPreampTest
' interface. Initialize registers four result names and Execute fills those same names on every
' cycle, so the names must match in both methods. ID returns the fixed name set in the
' constructor.
Imports System.Runtime.InteropServices
Imports PreampBaseNET
Imports Quasi97

<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)> _
Public Class IdentificationTests
	Implements PreampBaseNET.iPreampTest

	'local variable(s) to hold property value(s)
	Private mvarID As String 'local copy

	Public Sub New()
		MyBase.New()
		mvarID = "Identification Tests" 'set the properties default

	End Sub

   Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
      Dim cnt As Short
      Dim temp As Short
      Dim PrIO As iPreampIO = Main.Pr.InterfaceObj
      With test

         For cnt = 1 To .Cycles
            ' Reg6.VID is 32768, which is too big for Short. Taking the low two bytes of its
            ' Integer gives -32768, the same bit pattern &H8000, so the mask can be passed as a
            ' Short.
            temp = PrIO.GetRegBits(Reg6.addr, BitConverter.ToInt16(BitConverter.GetBytes(CInt(Reg6.VID)), 0))
            .colResults.Item(1).AddResult("Vendor ID", temp, cnt)

            temp = PrIO.GetRegBits(Reg6.addr, Reg6.CID)
            .colResults.Item(1).AddResult("CID", Hex(temp), cnt)

            temp = PrIO.GetRegBits(Reg6.addr, Reg6.ChipEC)
            .colResults.Item(1).AddResult("Revision", temp, cnt)

            temp = PrIO.GetRegBits(Reg8.addr, BitConverter.ToInt16(BitConverter.GetBytes(CInt(Reg8.FAB_ID)), 0))
            .colResults.Item(1).AddResult("Fab ID", temp, cnt)
         Next

      End With
   End Sub

   Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
      test.RegisterResult("Vendor ID")
      test.RegisterResult("CID")
      test.RegisterResult("Revision")
      test.RegisterResult("Fab ID")
   End Sub

   Public ReadOnly Property ID() As String Implements iPreampTest.ID
      Get
         ID = mvarID
      End Get
   End Property

End Class
