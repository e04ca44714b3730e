Imports System.Runtime.CompilerServices

' The tests open windows and message boxes on their own thread, one test at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Messaggi
    ''' <summary>
    ''' Runs Azione while a timer closes each message box that it opens; returns their captions.
    ''' </summary>
    Function ChiudendoMessaggi(ByVal Azione As Action) As List(Of String)
        Dim Titoli As New List(Of String)
        Using T As New Timer With {.Interval = 100}
            AddHandler T.Tick, Sub()
                                   For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If F.GetType().Name = "MessageBoxForm" Then
                                           Titoli.Add(F.Text)
                                           F.Close()
                                       End If
                                   Next
                               End Sub
            T.Start()
            Azione()
        End Using
        Return Titoli
    End Function
End Module
