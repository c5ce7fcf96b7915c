Imports System.Math
Imports System.Array

Public NotInheritable Class LightSource
    Dim pTVE As MTV3D65.TVLightEngine
    Dim pTVMathL As MTV3D65.TVMathLibrary
    Dim currentlight As MTV3D65.TV_LIGHT
    Dim globalId As Integer
    Dim name As String

    Public Position As MTV3D65.TV_3DVECTOR
    Dim _color As MTV3D65.TV_COLOR

    ' Vytvorenie svetla
    Public Sub New(ByVal _name As String, ByRef TVE As MTV3D65.TVLightEngine, ByRef tvmath As MTV3D65.TVMathLibrary)
        pTVE = TVE
        pTVMathL = tvmath
        name = _name
    End Sub

    ' Colour of the light
    Public Sub SetValues(ByVal r As Single, ByVal g As Single, ByVal b As Single)
        _color = New MTV3D65.TV_COLOR(r, g, b, 1.0F)
    End Sub

    ' Brightness of the highlight
    Public Sub SetValues(ByVal level As Single)
        currentlight.specular = New MTV3D65.TV_COLOR(level, level, level, 1.0F)
    End Sub

    ' Creates the light in the engine with the values set so far
    Public Sub SetValues()
        globalId = pTVE.CreateLight(currentlight, name)
        Apply()
    End Sub

    ' Passes the colour and direction on to the engine's light
    Public Sub Apply()
        currentlight.diffuse = _color
        pTVMathL.TVVec3Normalize(currentlight.direction, Position)
        pTVE.SetLight(globalId, currentlight)
    End Sub


End Class
