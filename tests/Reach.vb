''' <summary>
''' What the tests need to reach: private state of the game, shapes to lay, modal dialogs, and the
''' window's messages, which carry the fall ticks.
''' </summary>
Module Reach

    Function FieldOf(ByVal target As Object, ByVal name As String) As FieldInfo
        Dim t As Type = target.GetType()
        Do While t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance) Is Nothing
            t = t.BaseType
        Loop
        Return t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    Function Inside(ByVal target As Object, ByVal name As String) As Object
        Return FieldOf(target, name).GetValue(target)
    End Function

    Sub StopFalling(ByVal area As TetrisGameArea)
        CType(Inside(area, "FallTimer"), Timers.Timer).Stop()
    End Sub

    Sub Pump(ByVal milliseconds As Integer)
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Do While watch.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
    End Sub

    Function Blok(ByVal x As Integer, ByVal y As Integer) As Shape
        Blok = New Shape(Shape.ShapeType.Blok, 10)
        Blok.SetPos(x, y)
    End Function

    ''' <summary>
    ''' Hands the first open form of type T to handler once a message loop on this thread shows it.
    ''' </summary>
    Sub WhenShown(Of T As Form)(ByVal handler As Action(Of T))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If TypeOf f Is T Then
                                           timer.Dispose()
                                           handler(CType(f, T))
                                           Return
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

End Module

''' <summary>
''' The main window with its key handler and menus in reach.
''' </summary>
Class TestTetris
    Inherits Tetris

    Sub Press(ByVal ParamArray keys() As Keys)
        For Each key As Keys In keys
            OnKeyDown(New KeyEventArgs(key))
        Next
    End Sub

    Sub Choose(ByVal menu As Integer, ByVal item As Integer)
        Me.Menu.MenuItems(menu).MenuItems(item).PerformClick()
    End Sub

    ReadOnly Property Game() As TetrisGameArea
        Get
            Return Inside(Me, "TetrisGame")
        End Get
    End Property

    ReadOnly Property Falling() As Shape
        Get
            Return Inside(Game, "MainShape")
        End Get
    End Property

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Game IsNot Nothing Then StopFalling(Game)
        MyBase.Dispose(disposing)
    End Sub

End Class
