Imports System.Reflection

''' <summary>
''' Watches the windows that the program opens on this thread while a test runs: answers every
''' message box, keeping its text, and hands every other window to AlMostrar once it is shown.
''' </summary>
Friend Class Pantalla
    Implements IDisposable

    Public ReadOnly Mensajes As New List(Of String)
    Public ReadOnly Ventanas As New List(Of Form)
    Private ReadOnly AlMostrar As Action(Of Form)
    Private ReadOnly Eco As Boolean
    Private WithEvents Reloj As New Timer()

    ''' <summary>
    ''' With Eco, each message is also written to the console as soon as it is seen.
    ''' </summary>
    Public Sub New(ByVal AlMostrar As Action(Of Form), ByVal Eco As Boolean)
        Me.AlMostrar = AlMostrar
        Me.Eco = Eco
        Reloj.Interval = 50
        Reloj.Start()
    End Sub

    Private Sub Reloj_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Reloj.Tick
        For Each Ventana As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If Not Ventana.Visible OrElse Ventanas.Contains(Ventana) Then Continue For
            Ventanas.Add(Ventana)
            If Ventana.GetType().Name = "MessageBoxForm" Then
                ' Mono draws the message box's text itself and keeps it in this field.
                Mensajes.Add(CStr(Ventana.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Ventana)))
                If Eco Then Console.WriteLine(Mensajes.Last())
                Ventana.Close()
            ElseIf AlMostrar IsNot Nothing Then
                Ventana.BeginInvoke(AlMostrar, Ventana)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lets the windows of this thread run until Condicion holds; fails after ten seconds.
    ''' </summary>
    Public Sub Esperar(ByVal Condicion As Func(Of Boolean))
        Dim Limite As Date = Now.AddSeconds(10)
        While Not Condicion()
            If Now > Limite Then Throw New TimeoutException("La ventana esperada no llegó")
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>
    ''' The window of type T once it is shown and still open.
    ''' </summary>
    Public Function Esperar(Of T As Form)() As T
        Esperar(Function() Application.OpenForms.OfType(Of T)().Any(Function(Ventana) Ventana.Visible))
        Return Application.OpenForms.OfType(Of T)().First(Function(Ventana) Ventana.Visible)
    End Function

    Public Function Vio(Of T As Form)() As Boolean
        Return Ventanas.OfType(Of T)().Any()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Reloj.Stop()
        For Each Ventana As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            Ventana.Close()
        Next
    End Sub
End Class
