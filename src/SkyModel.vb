' Computes a daylight sky model. It finds the Sun's altitude and azimuth from a day value and
' latitude, zenith chromaticity and luminance from turbidity and sun angle, and per-direction sky
' colour and luminance as TV_COLOR and Single values. ComputeCoefficients turns a turbidity into
' five-term X, Y and luminance coefficient sets, and ComputeChromaticity gives the zenith values.
' ComputeSkyColor and ComputeLuminance scale those zenith values with a Perez-style distribution
' ratio. ComputeZenithAngle turns a direction into the angle these functions take, and
' ConvertToRgb maps xyY to RGB.
Imports MTV3D65

Partial Friend NotInheritable Class SkyModel
    ''' <summary>
    ''' EvaluateZenith multiplies [T², T, 1] by these 3×4 matrices and then by [θ³, θ², θ, 1].
    ''' </summary>
    Private Shared ZenithXMatrix As Single(,) = {
        {0.00165F, -0.00375F, 0.00209F, 0.0F},
        {-0.02903F, 0.06377F, -0.03202F, 0.00394F},
        {0.11693F, -0.21196F, 0.06052F, 0.25886F}}
    Private Shared ZenithYMatrix As Single(,) = {
        {0.00275F, -0.0061F, 0.00317F, 0.0F},
        {-0.04214F, 0.0897F, -0.04153F, 0.00516F},
        {0.15346F, -0.26756F, 0.0667F, 0.26688F}}
    ''' <summary>
    ''' Row i gives Perez coefficient i as a linear function of turbidity: (i,0) × T + (i,1).
    ''' </summary>
    Private Shared DistributionX As Single(,) = {
        {-0.0193F, -0.2592F},
        {-0.0665F, 0.0008F},
        {-0.0004F, 0.2125F},
        {-0.0641F, -0.8989F},
        {-0.0033F, 0.0452F}}
    Private Shared DistributionY As Single(,) = {
        {-0.0167F, -0.2608F},
        {-0.095F, 0.0092F},
        {-0.0079F, 0.2102F},
        {-0.0441F, -1.6537F},
        {-0.0109F, 0.0529F}}
    Private Shared DistributionLuminance As Single(,) = {
        {0.1787F, -1.463F},
        {-0.3554F, 0.4275F},
        {-0.0227F, 5.3251F},
        {0.1206F, -2.5771F},
        {-0.067F, 0.3703F}}
    ''' <summary>
    ''' Row-major matrix that ConvertToRgb applies to an XYZ column vector.
    ''' </summary>
    Private Shared XyzToRgb As Single(,) = {
        {3.24079F, -1.53715F, -0.49853F},
        {-0.969256F, 1.875991F, 0.041556F},
        {0.055648F, -0.204043F, 1.057311F}}

    ''' <summary>
    ''' chi = (4/9 − T/120)(π − 2θ), and luminance = (4.0453T − 4.971)·tan(chi) − 0.2155T + 2.4192.
    ''' Example: T = 2 and θ = 0 give chi ≈ 1.344 and tan ≈ 4.33, so luminance ≈ 3.12 × 4.33 + 1.99
    ''' ≈ 15.5.
    ''' </summary>
    Public Shared Function ComputeChromaticity(ByVal turbidity As Single, ByVal theta As Single) As Chromaticity
        Dim chi As Single = (0.44444445F - turbidity / 120.0F) * (3.1415927F - 2.0F * theta)
        Dim result As Chromaticity = Nothing
        result.Luminance = (4.0453F * turbidity - 4.971F) * CSng(Math.Tan(chi)) - 0.2155F * turbidity + 2.4192F
        If result.Luminance < 0.0F Then
            result.Luminance = -result.Luminance
        End If
        result.ChromaX = EvaluateZenith(ZenithXMatrix, turbidity, theta)
        result.ChromaY = EvaluateZenith(ZenithYMatrix, turbidity, theta)
        Return result
    End Function

    ''' <summary>
    ''' Theta is held at 1.5607964, which is π/2 − 0.01, so cos(theta) in the Perez function never
    ''' reaches zero at the horizon. Gamma is fixed at 0 and the result is scaled by 1.5.
    ''' </summary>
    Public Shared Function ComputeLuminance(ByVal turbidity As Single, ByVal theta As Single, ByVal zenith As Chromaticity, ByVal coefficients As CoefficientSet) As Single
        Dim clampedTheta As Single = theta
        If theta >= 1.5707964F Then
            clampedTheta = 1.5607964F
        End If
        Return Perez(coefficients.LuminanceValues, clampedTheta, zenith.Luminance, 0.0F) * 1.5F
    End Function

    Public Shared Function ComputeSkyColor(ByVal turbidity As Single, ByVal theta As Single, ByVal zenith As Chromaticity, ByVal coefficients As CoefficientSet) As TV_COLOR
        Dim chroma As Chromaticity
        ' Offsets theta by 0.15 and caps it at the same bound, so θ = 1.5 becomes 1.5607964.
        ' Luminance is fixed at 0.5, so only chromaticity varies with direction.
        Dim clampedTheta As Single = Math.Min(theta + 0.15F, 1.5607964F)
        chroma.ChromaX = Perez(coefficients.XValues, clampedTheta, zenith.ChromaX, 0.2F)
        chroma.ChromaY = Perez(coefficients.YValues, clampedTheta, zenith.ChromaY, 0.2F)
        chroma.Luminance = 0.5F
        Return ConvertToRgb(chroma)
    End Function

    ''' <summary>
    ''' Example: T = 2 gives luminance coefficient 0 = 0.1787 × 2 − 1.463 = −1.1056.
    ''' </summary>
    Public Shared Function ComputeCoefficients(ByVal turbidity As Single) As CoefficientSet
        Dim result As CoefficientSet
        result.XValues = New Single(4) {}
        result.YValues = New Single(4) {}
        result.LuminanceValues = New Single(4) {}
        For i As Integer = 0 To 4
            result.XValues(i) = DistributionX(i, 0) * turbidity + DistributionX(i, 1)
            result.YValues(i) = DistributionY(i, 0) * turbidity + DistributionY(i, 1)
            result.LuminanceValues(i) = DistributionLuminance(i, 0) * turbidity + DistributionLuminance(i, 1)
        Next
        Return result
    End Function

    ''' <summary>
    ''' π/2 minus the elevation: straight up gives 0, horizontal gives π/2 and downward gives more
    ''' than π/2. Atan2 uses only the ratio, so the vector need not be normalised.
    ''' </summary>
    Public Shared Function ComputeZenithAngle(ByVal direction As TV_3DVECTOR) As Single
        Return 1.5707964F - CSng(Math.Atan2(direction.y, Math.Sqrt(direction.x * direction.x + direction.z * direction.z)))
    End Function

    ''' <summary>
    ''' Converts xyY to XYZ with X = x·Y/y and Z = (1−x−y)·Y/y, then multiplies by XyzToRgb. Results
    ''' are not clamped, and a ChromaY of 0 yields infinite or NaN components. Example: x = y =
    ''' 0.3333 and Y = 0.5 give X = Y = Z = 0.5, so red is 0.5 × 1.2051 ≈ 0.603.
    ''' </summary>
    Public Shared Function ConvertToRgb(ByVal chroma As Chromaticity) As TV_COLOR
        Dim rgb As Single()
        Dim xyz As Tristimulus
        Dim values As Single()
        Dim scale As Single = chroma.Luminance / chroma.ChromaY
        xyz = New Tristimulus(chroma.ChromaX * scale, chroma.Luminance, (1.0F - chroma.ChromaX - chroma.ChromaY) * scale)
        values = xyz.ToArray()
        rgb = New Single(2) {}
        For row As Integer = 0 To 2
            rgb(row) = 0.0F
            For col As Integer = 0 To 2
                rgb(row) += values(col) * XyzToRgb(row, col)
            Next
        Next
        Return New TV_COLOR(rgb(0), rgb(1), rgb(2), 1.0F)
    End Function

    ''' <summary>
    ''' Latitude is in radians. It finds the Sun's ecliptic longitude from mean, eccentric and true
    ''' anomalies, converts that to declination and right ascension, and takes the hour angle
    ''' against a sidereal angle that grows linearly with dayTime. It then projects onto altitude
    ''' and azimuth for the latitude.
    ''' </summary>
    Public Shared Function ComputeSunPosition(ByVal dayTime As Single, ByVal latitude As Single) As SolarPosition
        Dim result As SolarPosition
        Dim cosLatitude, cosDeclination, cosHourAngle, declination, eccentricAnomaly As Single
        Dim perihelion As Single = 4.930738F
        Dim siderealTime, eclipticLongitude, sunDeclination, hourAngle As Single
        Dim meanAnomaly As Single = 6.239842F + 0.01720197F * dayTime
        eccentricAnomaly = 2.0F * CSng(Math.Atan(1.016862146 * Math.Tan(meanAnomaly / 2.0)))
        eccentricAnomaly = meanAnomaly + 0.01672F * CSng(Math.Sin(eccentricAnomaly))
        Dim rightAscension, sinLatitude, sinDeclination, sinHourAngle, denominator As Single
        Dim trueAnomaly As Single = 2.0F * CSng(Math.Atan(1.016862146 * Math.Tan(eccentricAnomaly / 2.0)))
        eclipticLongitude = perihelion + trueAnomaly
        declination = CSng(Math.Asin(Math.Sin(eclipticLongitude) * 0.39778375791855))
        rightAscension = CSng(Math.Atan(Math.Tan(eclipticLongitude) * 0.917479))
        ' Atan returns only −π/2..π/2, so adding π moves right ascension into the same half-circle
        ' as the longitude when the longitude's cosine is negative.
        If Math.Cos(eclipticLongitude) < 0.0 Then
            rightAscension += 3.1415927F
        End If
        siderealTime = 1.7457F + 6.300388F * dayTime
        sunDeclination = declination
        hourAngle = rightAscension - siderealTime
        cosHourAngle = CSng(Math.Cos(hourAngle))
        sinHourAngle = CSng(Math.Sin(hourAngle))
        cosDeclination = CSng(Math.Cos(sunDeclination))
        sinDeclination = CSng(Math.Sin(sunDeclination))
        sinLatitude = CSng(Math.Sin(latitude))
        cosLatitude = CSng(Math.Cos(latitude))
        result.Altitude = CSng(Math.Asin(sinLatitude * sinDeclination + cosLatitude * cosDeclination * cosHourAngle))
        Dim numerator As Single = cosDeclination * sinHourAngle
        denominator = -cosLatitude * sinDeclination + sinLatitude * cosDeclination * cosHourAngle
        ' Atan of the ratio loses the quadrant, so the denominator's sign picks π − a or −a.
        ' Example: a numerator of 1 gives 3π/4 when the denominator is 1, and π/4 when it is −1. A
        ' zero denominator makes Atan give ±π/2 and takes the first branch.
        result.Azimuth = CSng(Math.Atan(numerator / denominator))
        If denominator >= 0.0F Then
            result.Azimuth = 3.1415927F - result.Azimuth
        End If
        If denominator < 0.0F Then
            result.Azimuth = -result.Azimuth
        End If
        ' Wraps negative results so azimuth always ends in 0..2π.
        If result.Azimuth < 0.0F Then
            result.Azimuth = result.Azimuth + 6.2831855F
        End If
        Return result
    End Function

    ''' <summary>
    ''' NaN fails both comparisons, so it is returned unchanged.
    ''' </summary>
    Public Shared Function Clamp01(ByVal value As Single) As Single
        If value > 1.0F Then
            value = 1.0F
        End If
        If value < 0.0F Then
            value = 0.0F
        End If
        Return value
    End Function

    Public Shared Function ClampColor(ByVal color As TV_COLOR) As TV_COLOR
        color.r = Clamp01(color.r)
        color.g = Clamp01(color.g)
        color.b = Clamp01(color.b)
        Return color
    End Function

    ''' <summary>
    ''' Maps minimum to 0 and maximum to 1 without clamping, so 15 in 10..20 gives 0.5. Equal bounds
    ''' divide by zero.
    ''' </summary>
    Public Shared Function NormalizeValue(ByVal value As Single, ByVal minimum As Single, ByVal maximum As Single) As Single
        Return (value - minimum) / (maximum - minimum)
    End Function

    ''' <summary>
    ''' (1 + A·e^(B/cos θ)) × (1 + C·e^(D·γ) + E·cos²γ).
    ''' </summary>
    Private Shared Function PerezFunction(ByVal coefA As Single, ByVal coefB As Single, ByVal coefC As Single, ByVal coefD As Single, ByVal coefE As Single, ByVal theta As Single, ByVal gamma As Single) As Single
        Dim cosGamma As Single = CSng(Math.Cos(gamma))
        Return CSng((1.0 + coefA * Math.Exp(coefB / Math.Cos(theta))) * (1.0 + coefC * Math.Exp(coefD * gamma) + coefE * cosGamma * cosGamma))
    End Function

    ''' <summary>
    ''' zenithValue × F(theta, gamma) ÷ F(0, theta). The denominator passes theta as its gamma
    ''' argument. coefficients must have at least five elements.
    ''' </summary>
    Private Shared Function Perez(ByVal coefficients As Single(), ByVal theta As Single, ByVal zenithValue As Single, ByVal gamma As Single) As Single
        Dim coefA As Single = coefficients(0)
        Dim coefB As Single = coefficients(1)
        Dim coefC As Single = coefficients(2)
        Dim coefD As Single = coefficients(3)
        Dim coefE As Single = coefficients(4)
        Return zenithValue * PerezFunction(coefA, coefB, coefC, coefD, coefE, theta, gamma) / PerezFunction(coefA, coefB, coefC, coefD, coefE, 0.0F, theta)
    End Function

    ''' <summary>
    ''' Example: T = 2 and θ = 0 reduce theta's vector to [0, 0, 0, 1]. For ZenithXMatrix the result
    ''' is 4 × 0 + 2 × 0.00394 + 0.25886 = 0.26674.
    ''' </summary>
    Private Shared Function EvaluateZenith(ByVal matrix As Single(,), ByVal turbidity As Single, ByVal theta As Single) As Single
        Dim thetaCubed As Single
        Dim thetaSquared As Single = theta * theta
        thetaCubed = thetaSquared * theta
        Dim thetaVector As Single()
        Dim turbiditySquared As Single = turbidity * turbidity
        Dim turbidityVector As Single() = New Single() {turbiditySquared, turbidity, 1.0F}
        thetaVector = New Single() {thetaCubed, thetaSquared, theta, 1.0F}
        Return MultiplyVectors(turbidityVector, matrix, thetaVector)
    End Function

    ''' <summary>
    ''' The 3-element row vector times the 3×4 matrix gives four sums, which are then dotted with
    ''' the 4-element column vector. The loop bounds fix these sizes.
    ''' </summary>
    Private Shared Function MultiplyVectors(ByVal rowVector As Single(), ByVal matrix As Single(,), ByVal columnVector As Single()) As Single
        Dim product As Single() = New Single(3) {}
        Dim sum As Single
        For col As Integer = 0 To 3
            product(col) = 0.0F
            For row As Integer = 0 To 2
                product(col) += rowVector(row) * matrix(row, col)
            Next
        Next
        sum = 0.0F
        For i As Integer = 0 To 3
            sum += product(i) * columnVector(i)
        Next
        Return sum
    End Function

    Partial Private Structure Tristimulus
        Public XValue As Single
        Public YValue As Single
        Public ZValue As Single

        Public Sub New(ByVal x As Single, ByVal y As Single, ByVal z As Single)
            XValue = x
            YValue = y
            ZValue = z
        End Sub
    End Structure

    ''' <summary>
    ''' Angles in radians as set by ComputeSunPosition, with azimuth in 0..2π.
    ''' </summary>
    Public Structure SolarPosition
        Public Altitude As Single
        Public Azimuth As Single

        Public Sub New(ByVal altitudeValue As Single, ByVal azimuthValue As Single)
            Altitude = altitudeValue
            Azimuth = azimuthValue
        End Sub
    End Structure

    ''' <summary>
    ''' ChromaX and ChromaY are the x and y chromaticity, and Luminance is Y, as ConvertToRgb reads
    ''' them.
    ''' </summary>
    Public Structure Chromaticity
        Public ChromaX As Single
        Public ChromaY As Single
        Public Luminance As Single
    End Structure

    ''' <summary>
    ''' Five-element arrays built by ComputeCoefficients and read by Perez at indices 0 to 4.
    ''' </summary>
    Public Structure CoefficientSet
        Public XValues As Single()
        Public YValues As Single()
        Public LuminanceValues As Single()
    End Structure
End Class
