Imports System.Reflection

''' <summary>
''' Runs an action that opens modal windows: each message box is closed and its text kept, any other
''' modal window is handed to the answer given (Mono's message boxes are modal).
''' </summary>
Friend Module Dialogos
    Function Cerrando(accion As Action, Optional respuesta As Action(Of Form) = Nothing) As List(Of String)
        Dim textos As New List(Of String)
        Dim vistas As New HashSet(Of Form)
        Using temporizador As New Timer With {.Interval = 50}
            AddHandler temporizador.Tick,
                Sub()
                    For Each ventana In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso vistas.Add(f)).ToList()
                        Dim texto = ventana.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        If texto IsNot Nothing Then
                            textos.Add(CStr(texto.GetValue(ventana)))
                            ventana.Close()
                        ElseIf respuesta IsNot Nothing Then
                            respuesta(ventana)
                        End If
                    Next
                End Sub
            temporizador.Start()
            accion()
        End Using
        Return textos
    End Function
End Module
