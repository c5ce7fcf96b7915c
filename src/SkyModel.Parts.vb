Imports MTV3D65

Partial Friend NotInheritable Class SkyModel
    Partial Private Structure Tristimulus
        ''' <summary>
        ''' Returns X, Y and Z in that order as a new three-element array.
        ''' </summary>
        Public Function ToArray() As Single()
            Return New Single() {XValue, YValue, ZValue}
        End Function
    End Structure

    Partial Public Structure Chromaticity
        ''' <summary>
        ''' Packs chromaticity x and y into the vector's x and y, with luminance in z.
        ''' </summary>
        Public Function ToVector() As TV_3DVECTOR
            Return New TV_3DVECTOR(ChromaX, ChromaY, Luminance)
        End Function
    End Structure
End Class
