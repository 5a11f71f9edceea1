Public Module ModTypeDef

    ''' <summary>
    ''' One wheel's setup as Settings stores it under Apps/App/Wheel. Colours are ARGB integers;
    ''' each item of listSCkeys is {command name, shortcut keys, repeat}.
    ''' </summary>
    Public Structure PlanetWheelSetup
        Public planetCount As Integer
        Public planetSize As Integer
        Public planetOrient As Integer
        Public planetColor As Integer
        Public orbitColor As Integer
        Public showLetter As Boolean
        Public showOrbit As Boolean
        Public isCurWheel As Boolean
        Public listSCkeys As List(Of String())
    End Structure

End Module
