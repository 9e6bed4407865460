''' <summary>How the designer parts lay out the switches and mode buttons of the two screens.</summary>
Module Disposicion
    ''' <summary>A switch with its label, in one of three columns of the panel.</summary>
    Function Opcion(panel As Panel, nombre As String, texto As String, columna As Integer, fila As Integer, Optional etiqueta As Label = Nothing) As btnOnOff
        If etiqueta Is Nothing Then etiqueta = New Label
        etiqueta.Text = texto
        etiqueta.Location = New Point(10 + columna * 335, 14 + fila * 36)
        etiqueta.Size = New Size(240, 28)
        Dim interruptor As New btnOnOff With {.Name = nombre, .Location = New Point(250 + columna * 335, 10 + fila * 36)}
        panel.Controls.AddRange({etiqueta, interruptor})
        Return interruptor
    End Function

    ''' <summary>A row of three mode buttons, reading and tagged 1, 2 and 3, in the third column of the panel.</summary>
    Sub Modos(panel As Panel, texto As String, etiqueta As Label, fila As Integer, ParamArray botones() As Button)
        etiqueta.Text = texto
        etiqueta.Location = New Point(680, 14 + fila * 36)
        etiqueta.AutoSize = True
        panel.Controls.Add(etiqueta)
        For i = 0 To 2
            botones(i).Text = CStr(i + 1)
            botones(i).Tag = i + 1
            botones(i).Name = "btn" & texto & (i + 1)
            botones(i).Location = New Point(780 + i * 50, 10 + fila * 36)
            botones(i).Size = New Size(44, 28)
            panel.Controls.Add(botones(i))
        Next
    End Sub
End Module
