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


End Class
