Imports System.Reflection
Imports AxMapObjectsLT2

' What a user does: starts the program, clicks, drags and answers its dialogs.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Usuario

    ''' <summary>Starts the program as Sub Main does and shows its window.</summary>
    Function Arrancar() As FormMapa
        Dim f As New FormMapa
        f.Show()
        Esperar(100)
        Return f
    End Function

    ''' <summary>Closes every window the test left open.</summary>
    Sub Cerrar()
        For Each t As Timer In relojes
            t.Dispose()
        Next
        relojes.Clear()
        For Each f As Form In New ArrayList(Application.OpenForms)
            f.Dispose()
        Next
        Application.DoEvents()
    End Sub

    Sub Esperar(ms As Integer)
        Dim fin As Date = Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While Now < fin
    End Sub

    ''' <summary>Pixel of the map control where a map point is drawn.</summary>
    Function Pixel(mapa As AxMap, x As Double, y As Double) As Drawing.Point
        Dim e As MapObjectsLT2.Rectangle = mapa.Extent
        Return New Drawing.Point(CInt((x - e.Left) / e.Width * mapa.ClientSize.Width), CInt((e.Top - y) / e.Height * mapa.ClientSize.Height))
    End Function

    ''' <summary>The mouse on a control, as the window system hands it on: "Down", "Move" or "Up".</summary>
    Sub Raton(c As Control, que As String, p As Drawing.Point, Optional boton As MouseButtons = MouseButtons.Left, Optional clicks As Integer = 1)
        c.GetType().GetMethod("OnMouse" & que, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New MouseEventArgs(boton, clicks, p.X, p.Y, 0)})
    End Sub

    ''' <summary>A key typed in a control, as the window system hands it on.</summary>
    Sub Tecla(c As Control, k As Char)
        c.GetType().GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New KeyPressEventArgs(k)})
    End Sub

    Sub Click(c As Control, p As Drawing.Point)
        Raton(c, "Down", p)
        Raton(c, "Up", p)
    End Sub

    ''' <summary>A left click in the middle of a control, as the button-down and button-up messages of the window system.</summary>
    Sub Pulsar(c As Control)
        For Each m As Integer In {&H201, &H202}
            c.GetType().GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {Message.Create(c.Handle, m, New IntPtr(1), New IntPtr(c.Height \ 2 << 16 Or c.Width \ 2))})
        Next
    End Sub

    ''' <summary>A click on a toolbar button, as the window system hands it on.</summary>
    Sub Boton(barra As ToolBar, indice As Integer)
        Dim r As Drawing.Rectangle = barra.Buttons(indice).Rectangle
        Click(barra, New Drawing.Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))
    End Sub

    ''' <summary>The timers of Guion and Responder, stopped by Cerrar so that none acts in a later test.</summary>
    Private ReadOnly relojes As New List(Of Timer)

    ''' <summary>Steps run one by one from a timer while the program is busy in a modal loop.</summary>
    Function Guion(ParamArray pasos() As Action) As Timer
        Dim t As New Timer With {.Interval = 30}
        relojes.Add(t)
        Dim i As Integer = 0
        AddHandler t.Tick, Sub()
                               If i < pasos.Length Then pasos(i)() : i += 1 Else t.Stop()
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>Answers the message boxes with respuestas in turn (the last one for the rest) and keeps their texts.</summary>
    Function Responder(ParamArray respuestas() As DialogResult) As List(Of String)
        Dim textos As New List(Of String)
        Dim t As New Timer With {.Interval = 30}
        relojes.Add(t)
        AddHandler t.Tick, Sub()
                               For Each f As Form In New ArrayList(Application.OpenForms)
                                   If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                                       textos.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                       f.DialogResult = respuestas(Math.Min(textos.Count, respuestas.Length) - 1)
                                   End If
                               Next
                           End Sub
        t.Start()
        Return textos
    End Function

    ''' <summary>Fills the file name box of the open dialog titled titulo, picks its file type (1 = first) and presses its button.</summary>
    Sub Dialogo(titulo As String, boton As String, Optional nombreArchivo As String = Nothing, Optional tipo As Integer = 0)
        For Each f As Form In New ArrayList(Application.OpenForms)
            If f.Text = titulo Then
                For Each c As Control In f.Controls
                    If c.GetType() IsNot GetType(ComboBox) Then Continue For
                    If CType(c, ComboBox).DropDownStyle <> ComboBoxStyle.DropDownList Then
                        If nombreArchivo IsNot Nothing Then c.Text = nombreArchivo
                    ElseIf tipo > 0 Then
                        CType(c, ComboBox).SelectedIndex = tipo - 1
                    End If
                Next
                For Each c As Control In f.Controls
                    If TypeOf c Is Button AndAlso c.Text = boton Then CType(c, Button).PerformClick()
                Next
            End If
        Next
    End Sub

    Function Privado(f As FormMapa, nombre As String) As Object
        Return GetType(FormMapa).GetField(nombre, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

End Module
