Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the program's modal windows from a timer on the test's thread: a message box is closed
''' and its text kept in Mensajes; a form whose type was given to Al is handed to that action.
''' </summary>
Friend Module modUI
    Public Mensajes As New List(Of String)
    Private acciones As New Dictionary(Of Type, Action(Of Form))
    <ThreadStatic> Private timer As Timer

    ''' <summary>
    ''' Starts answering on this thread, with no message kept and no action given.
    ''' </summary>
    Public Sub Responder()
        Mensajes.Clear()
        acciones.Clear()
        If timer Is Nothing Then
            timer = New Timer With {.Interval = 50}
            AddHandler timer.Tick, AddressOf Tick
            timer.Start()
        End If
    End Sub

    Public Sub Al(Of T As Form)(ByVal accion As Action(Of T))
        acciones(GetType(T)) = Sub(f) accion(f)
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Visible Then Continue For
            If f.GetType.Name = "MessageBoxForm" Then
                Mensajes.Add(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                f.Close()
            ElseIf acciones.ContainsKey(f.GetType) Then
                Dim accion As Action(Of Form) = acciones(f.GetType)
                acciones.Remove(f.GetType)
                ' Run after this tick, so that a message box the action opens is answered too.
                f.BeginInvoke(accion, f)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The program's own default instances of its forms (frmMain, frmConfig ...).
    ''' </summary>
    Public ReadOnly Property Forms As Database_Compare.My.MyProject.MyForms
        Get
            Return Database_Compare.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>
    ''' A new empty folder as the working folder, where the program keeps its xml files.
    ''' </summary>
    Public Function CarpetaNueva() As String
        Dim carpeta As String = IO.Path.Combine(IO.Path.GetTempPath(), "dbcompare-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(carpeta)
        ChDir(carpeta)
        Return carpeta
    End Function
End Module
