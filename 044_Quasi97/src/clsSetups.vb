' Keeps a tree of setup categories and setup files in SetupsCollection and saves it in an Access
' database opened through the ACE OLE DB provider. SetDBase points the class at that database and
' at once calls RestoreParameters, which rebuilds the collection from the SetupListStructure and
' SetupList2 tables under a fixed root node keyed "~0". StoreParameters writes the collection back
' by emptying and refilling both tables. Setups get keys of the form "~n" from GenerateKey, and
' UpdateSetupDescription rewrites the Description table inside one setup's own file. Errors go to
' ExceptionHandler with the ErrModId prefix.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Runtime.InteropServices

<ComVisible(True)> <ClassInterface(ClassInterfaceType.AutoDual)> Public Class clsSetups

  ''' <summary>
  ''' Connection to the setup-list database. SetDBase creates it without opening it, and
  ''' RestoreParameters and StoreParameters each open it and close it again.
  ''' </summary>
  Dim dbPTr As OleDbConnection
  Public SetupListArr As New clsXarrayShell

  Private Const DBStructure As String = "SetupListStructure"
  Private Const DBSetupList As String = "SetupList2"


  ''' <summary>
  ''' An empty DbStr closes and drops the connection and leaves the collection as it is. Any other
  ''' value is taken as the database file path, and the collection is reloaded from that file
  ''' immediately.
  ''' </summary>
  Public Sub SetDBase(ByVal DbStr As String)

    Dim ConStrBuilder As New OleDbConnectionStringBuilder
    ConStrBuilder.Provider = "Microsoft.ACE.OLEDB.12.0"
    Try
      If DbStr = "" Then
        If dbPTr IsNot Nothing AndAlso dbPTr.State <> ConnectionState.Closed Then
          dbPTr.Close()
        End If
        dbPTr = Nothing
      Else
        dbPTr = New OleDbConnection
        ConStrBuilder.DataSource = DbStr
        dbPTr.ConnectionString = ConStrBuilder.ConnectionString
        If dbPTr IsNot Nothing Then
          RestoreParameters()
        End If
      End If
    Catch ex As Exception
      ExceptionHandler(ex.Source + " ", ex, ErrModId)
    End Try
  End Sub

  ''' <summary>
  ''' Always returns Nothing; dbPTr is not exposed through this property.
  ''' </summary>
  Public ReadOnly Property DatabasePTR() As Object
    Get
      Return Nothing
    End Get
  End Property
  Dim _TestForm As Object

  Public Event SelectSetupInitiate()

  Public Event SelectSetupTerminate()


  Public SetupsCollection As New clsCollection


  Private Const ErrModId As String = "clsSetups: "

  Dim _Password As String

  Public Property Password() As String
    Get
      Return _Password
    End Get
    Set(ByVal Value As String)
      _Password = Value

    End Set
  End Property
  Dim _SelectedSetup As String

  Public Property SelectedSetup() As String
    Get
      Return _SelectedSetup
    End Get
    Set(ByVal Value As String)
      _SelectedSetup = Value
    End Set
  End Property


  Public Sub SetupSelectInit()
    RaiseEvent SelectSetupInitiate()
  End Sub
  Public Sub SetupSelectTerm()
    RaiseEvent SelectSetupTerminate()
  End Sub

  ''' <summary>
  ''' Acts only when the key names a setup node whose file exists. That file's Description table is
  ''' emptied and given one row holding SetupDescription, with Nothing written as an empty string.
  ''' </summary>
  Public Sub UpdateSetupDescription(ByRef setupKey As String)

    Dim SetupNode As SetupNode
    Dim dbCon As New OleDbConnection
    Dim ConStrBuilder As New OleDbConnectionStringBuilder
    ConStrBuilder.Provider = "Microsoft.ACE.OLEDB.12.0"

    SetupNode = SetupsCollection.Item(setupKey)
    If SetupNode.isSetup Then
      If System.IO.File.Exists(SetupNode.SetupFile) Then
        ConStrBuilder.DataSource = SetupNode.SetupFile
        dbCon.ConnectionString = ConStrBuilder.ConnectionString

        Try
          dbCon.Open()
          Dim dbCmd As New OleDbCommand("DELETE * FROM Description", dbCon)
          dbCmd.ExecuteNonQuery()
          dbCmd.CommandText = "INSERT INTO Description (Description) VALUES (?)"
          dbCmd.Parameters.AddWithValue("@Description", If(SetupNode.SetupDescription, ""))
          dbCmd.ExecuteNonQuery()
        Catch ex As Exception
          ExceptionHandler("UpdateSetupDescription ", ex, ErrModId)
        Finally
          If dbCon.State <> ConnectionState.Closed Then dbCon.Close()
        End Try
        ' When the edited setup is the file Quasi currently has loaded, the same rewrite goes
        ' through Quasi.DBPtr. CloseDbase closes that connection afterwards only if this code
        ' opened it, so a connection that was already open stays open.
        If Quasi.SetupFileName = SetupNode.SetupFile Then
          Dim CloseDbase As Boolean = False
          Try
            If Quasi.DBPtr.State <> ConnectionState.Open Then
              Quasi.DBPtr.Open()
              CloseDbase = True
            End If
            Dim dbCmd As New OleDbCommand("DELETE * FROM Description", Quasi.DBPtr)
            dbCmd.ExecuteNonQuery()
            dbCmd.CommandText = "INSERT INTO Description (Description) VALUES (?)"
            dbCmd.Parameters.AddWithValue("@Description", If(SetupNode.SetupDescription, ""))
            dbCmd.ExecuteNonQuery()
          Catch ex As Exception
            ExceptionHandler("UpdateSetupDescription2 ", ex, ErrModId)
          Finally
            If CloseDbase AndAlso Quasi.DBPtr.State <> ConnectionState.Closed Then Quasi.DBPtr.Close()
          End Try
        End If
      End If
    End If

  End Sub

  ''' <summary>
  ''' Expects dbPTr to be set and closed, which is how RestoreParameters leaves it. Category rows
  ''' are written before setup rows. Each table is emptied and refilled with no transaction, so an
  ''' error after a DELETE leaves only the rows written before it.
  ''' </summary>
  Sub StoreParameters()
    Dim i As Short
    Dim SetupNode As SetupNode
    Dim f, s As String

    If dbPTr IsNot Nothing Then
      Try
        dbPTr.Open()
        Dim dbCmd10 As New OleDbCommand("DELETE * FROM SetupListStructure", dbPTr)
        dbCmd10.ExecuteNonQuery()

        For i = 1 To SetupsCollection.Count
          SetupNode = SetupsCollection.Item(i)
          ' The "~0" root is never stored because RestoreParameters recreates it. Only category
          ' nodes go into SetupListStructure.
          If SetupNode.UniqueKey <> "~0" And Not SetupNode.isSetup Then
            dbCmd10.CommandText = "INSERT INTO SetupListStructure (Category,[Key],Parentkey) VALUES (?, ?, ?)"
            dbCmd10.Parameters.Clear()
            dbCmd10.Parameters.AddWithValue("@Category", If(SetupNode.CategoryDescription, ""))
            dbCmd10.Parameters.AddWithValue("@Key", If(SetupNode.UniqueKey, ""))
            dbCmd10.Parameters.AddWithValue("@Parentkey", If(SetupNode.Parent, ""))
            dbCmd10.ExecuteNonQuery()
          End If
        Next
        dbCmd10.Parameters.Clear()
        dbCmd10.CommandText = "DELETE * FROM SetupList2"
        dbCmd10.ExecuteNonQuery()
        For i = 1 To SetupsCollection.Count
          SetupNode = SetupsCollection.Item(i)
          If SetupNode.isSetup Then
            f = If(SetupNode.SetupFile, "")
            ' Apostrophes are stored as "*" and RestoreParameters turns them back. For example,
            ' the path C:\O'Neil.mdb is saved as C:\O*Neil.mdb.
            f = f.Replace("'", "*")
            s = If(SetupNode.SetupDescription, "")
            s = s.Replace("'", "*")

            dbCmd10.CommandText = "INSERT INTO SetupList2 (SetupName,[Description],TesterConfig,[Password],Parentkey,SortIndex) VALUES (?, ?, ?, ?, ?, ?)"
            dbCmd10.Parameters.Clear()
            dbCmd10.Parameters.AddWithValue("@SetupName", f)
            dbCmd10.Parameters.AddWithValue("@Description", s)
            dbCmd10.Parameters.AddWithValue("@TesterConfig", If(SetupNode.CategoryDescription, ""))
            ' Every setup row carries the same class-wide Password, and RestoreParameters reads it
            ' back from the first row only.
            dbCmd10.Parameters.AddWithValue("@Password", If(Me.Password, ""))
            dbCmd10.Parameters.AddWithValue("@Parentkey", If(SetupNode.Parent, ""))
            ' SortIndex is the node's position in the collection, so the ORDER BY on restore
            ' brings setups back in their saved order. For example, setups at positions 3 and 5
            ' are stored with 3 and 5.
            dbCmd10.Parameters.AddWithValue("@SortIndex", CInt(i))
            dbCmd10.ExecuteNonQuery()
          End If
        Next
      Catch Ex As Exception
        ExceptionHandler("StoreParameters ", Ex, ErrModId)
      Finally
        If dbPTr.State <> ConnectionState.Closed Then dbPTr.Close()
      End Try
    End If
  End Sub


  ''' <summary>
  ''' Clears the collection and adds the root first, so stored categories can name "~0" as their
  ''' Parent. A single SetupNode variable is refilled and added for every row read.
  ''' </summary>
  Sub RestoreParameters()
    Dim f As String
    Dim SetupNode As New SetupNode

    Try
      ClearCollection(SetupsCollection)
      SetupNode.UniqueKey = "~0"
      SetupNode.isSetup = False
      SetupNode.CategoryDescription = "Quasi97 MDS Setup Files"
      SetupsCollection.AddKeyed(SetupNode, SetupNode.UniqueKey)

      dbPTr.Open()
      Dim dbCmd9 As New OleDbCommand("SELECT * FROM SetupListStructure", dbPTr)

      Dim DbReader11 As OleDbDataReader = dbCmd9.ExecuteReader()
      While DbReader11.Read
        SetupNode.isSetup = False
        SetupNode.CategoryDescription = DbReader11("Category")
        SetupNode.UniqueKey = DbReader11("Key")
        SetupNode.Parent = DbReader11("Parentkey")
        SetupsCollection.AddKeyed(SetupNode, SetupNode.UniqueKey)
      End While
      DbReader11.Close()

      dbCmd9.CommandText = "SELECT * FROM SetupList2 ORDER BY SortIndex"
      Dim DbReader12 As OleDbDataReader = dbCmd9.ExecuteReader()
      ' Password comes from the first setup row. If there are no setup rows, Password keeps its
      ' current value.
      If DbReader12.Read Then
        Password = DbReader12("Password")
        Do
          SetupNode.isSetup = True
          f = DbReader12("SetupName")
          f = f.Replace("*", "'")
          SetupNode.SetupFile = f
          f = DbReader12("Description")
          f = f.Replace("*", "'")
          SetupNode.SetupDescription = f
          SetupNode.Parent = DbReader12("Parentkey")
          ' SetupList2 has no key column, so each setup gets a fresh "~n" key on every load.
          ' Category keys, by contrast, come from the table.
          SetupNode.UniqueKey = Me.GenerateKey
          SetupNode.CategoryDescription = DbReader12("TesterConfig")
          ' A setup saved without a description shows its file path instead.
          If SetupNode.SetupDescription = "" Then SetupNode.SetupDescription = SetupNode.SetupFile
          SetupsCollection.AddKeyed(SetupNode, SetupNode.UniqueKey)
        Loop While DbReader12.Read
      End If
    Catch Ex As Exception
      ExceptionHandler("RestoreParameters ", Ex, ErrModId)
    Finally
      If dbPTr.State <> ConnectionState.Closed Then dbPTr.Close()
    End Try

  End Sub


  ''' <summary>
  ''' Categories and setups share this structure. Parent holds the UniqueKey of the containing node.
  ''' A setup's CategoryDescription is saved in the TesterConfig column.
  ''' </summary>
  Public Structure SetupNode
    Public CategoryDescription As String 'description of the category for which this setup file is valid
    Public SetupFile As String           'the corresponding file
    Public SetupDescription As String    'the user information about the file
    Public isSetup As Boolean            'discriminator since both nodes and categories reside in the same collection
    Public UniqueKey As String
    Public Parent As String
  End Structure

  Sub New()
    SetupListArr.xReDim(0, -1, 0, 2)
  End Sub

  ''' <summary>
  ''' Returns "~n" for the smallest n from 1 to 1000 that no node's UniqueKey uses, scanning the
  ''' whole collection for each n. For example, with "~0", "~1" and "~3" present it returns "~2". If
  ''' all 1000 keys are taken, it returns an empty string and shows a message.
  ''' </summary>
  Function GenerateKey() As String
    Dim f As Short
    Dim n As Short
    Dim SetupNode As SetupNode

    GenerateKey = ""
    For n = 1 To 1000
      For f = 1 To SetupsCollection.Count
        SetupNode = SetupsCollection.Item(f)
        If SetupNode.UniqueKey = "~" & CStr(n) Then Exit For
      Next
      ' The inner loop ends with f past Count only when no node matched, which marks n as free.
      If f > SetupsCollection.Count Then
        GenerateKey = "~" & CStr(n)
        Exit For
      End If
    Next
    ' After the loop runs through every value without Exit For, n is 1001.
    If n > 1000 Then
      gUserMsgBox("Could not find a vacant key", MsgBoxStyle.OkOnly, "Quasi 97", 0)
    End If
  End Function


End Class
