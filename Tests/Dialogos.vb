Imports System.Reflection

''' <summary>
''' Answers the message boxes and modal dialogs that the code under test opens, so that a test run
''' never waits for a person. While an instance is alive, a timer on the test's thread (the modal
''' loop keeps it running) answers each message box with the given answer, keeping its message
''' (read from Mono's message box form), and closes each other modal form, keeping its name.
''' </summary>
Public Class Dialogos
    Implements IDisposable

    Public ReadOnly Textos As New List(Of String)
    Private ReadOnly Respuesta As DialogResult
    Private ReadOnly Entregados As New List(Of Form)
    Private WithEvents Reloj As New Timer With {.Interval = 50}

    ''' <summary>
    ''' Works each other modal form instead of closing it, once it is the only modal form open (under
    ''' Mono a dialog is already shown while its Load still shows messages); Accion closes it. It runs
    ''' outside the timer, so message boxes that it opens get answered too.
    ''' </summary>
    Public Accion As Action(Of Form)

    Public Sub New(Optional ByVal Respuesta As DialogResult = DialogResult.OK)
        Me.Respuesta = Respuesta
        Reloj.Start()
    End Sub

    Public ReadOnly Property Todo As String
        Get
            Return String.Join(vbLf, Textos)
        End Get
    End Property

    Private Sub Reloj_Tick(sender As Object, e As EventArgs) Handles Reloj.Tick
        Dim Modales = Application.OpenForms.Cast(Of Form)().Where(Function(F) F.Modal AndAlso F.Visible).ToList()
        For Each F As Form In Modales
            Dim Mensaje = F.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If Mensaje IsNot Nothing Then
                Textos.Add(CStr(Mensaje.GetValue(F)))
                F.DialogResult = Respuesta
            ElseIf Accion Is Nothing Then
                Textos.Add(F.Name)
                F.Close()
            ElseIf Modales.Count = 1 AndAlso Not Entregados.Contains(F) Then
                Textos.Add(F.Name)
                Entregados.Add(F)
                F.BeginInvoke(Accion, F)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Reloj.Stop()
        Reloj.Dispose()
    End Sub
End Class
