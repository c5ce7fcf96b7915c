Imports System.Xml
Imports MTV3D65

Public Class RuleTests
    <Fact>
    Public Sub SavedDateReadsBackAndEachValueCarriesItsChecksumAndCode()
        ' The 500 ms part shows that FormatDate's Double form, after the trip through a string,
        ' keeps sub-second precision.
        Dim now As Date = New Date(2026, 12, 15, 23, 59, 58, 500)
        Assert.Equal(now, BuildInfo.FormatDate(CDbl(CStr(BuildInfo.FormatDate(now)))))
        Dim doc As New XmlDocument
        ' makeXMLData puts the second argument in the element text, its checksum in the first
        ' attribute and the third argument in the second attribute.
        Dim element As XmlElement = BuildInfo.makeXMLData("abc", "1234", "567890", doc)
        Assert.Equal("1234", element.InnerText)
        Assert.Equal(BuildInfo.makeChecksumFromVariable("1234"), element.Attributes(0).Value)
        ' Changing the last digit changes the checksum, so an edited value no longer matches the
        ' checksum stored beside it.
        Assert.NotEqual(BuildInfo.makeChecksumFromVariable("1235"), element.Attributes(0).Value)
        Assert.Equal("567890", element.Attributes(1).Value)
    End Sub

    ''' <summary>
    ''' A path that does not exist counts as its nearest existing parent, an empty one as the
    ''' current folder.
    ''' </summary>
    <Fact>
    Public Sub DiskSizeAndFreeSpaceInMegabytes()
        Dim root As New IO.DriveInfo("/")
        ' getHDDSize uses whole megabytes, the same as integer division of DriveInfo.TotalSize by
        ' 1048576.
        Assert.Equal(root.TotalSize \ 1048576, NativeMethods.getHDDSize("/"))
        Assert.Equal(NativeMethods.getHDDSize("/"), NativeMethods.getHDDSize("/no/such/folder"))
        Assert.Equal(NativeMethods.getHDDSize(Environment.CurrentDirectory), NativeMethods.getHDDSize(""))
        ' A margin of 64 MB allows for free space changing between the two reads.
        Assert.InRange(BuildInfo.GetFreeHardDiskSpace("/"), root.AvailableFreeSpace / 1048576 - 64, root.AvailableFreeSpace / 1048576 + 64)
    End Sub

    ''' <summary>
    ''' The 3D sky's day number counts whole days from the 1st of January, less an hour.
    ''' </summary>
    <Fact>
    Public Sub SkyDayNumberCountsDaysFromTheFirstOfJanuary()
        Ui.Run(Sub()
                   ' skyDate and julianDay are private fields of frmGfx, so they are set and read
                   ' through reflection.
                   Dim field As Func(Of String, Reflection.FieldInfo) = Function(name) GetType(frmGfx).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                   Dim gfx As New frmGfx
                   gfx.Init3d(60, 80, False, 0, True)
                   For Each day As Date In {New Date(2026, 5, 20), New Date(2026, 12, 16)}
                       field("skyDate").SetValue(gfx, day)
                       gfx.Load3d(True)
                       ' Load3d recomputes julianDay from skyDate. For example, 20 May 2026 is day
                       ' 140, which gives 140 − 1 − 1/24 ≈ 138.958. The check uses 3 decimals.
                       Assert.Equal(day.DayOfYear - 1 - 1 / 24, CSng(field("julianDay").GetValue(gfx)), 3)
                   Next
                   ' The 3D engine is shut down with unset3d before the form is disposed.
                   gfx.unset3d()
                   gfx.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub SunRisesAndSetsOverADay()
        Dim altitudes As New List(Of Single)
        For hour As Integer = 0 To 47
            Dim sun As SkyModel.SolarPosition = SkyModel.ComputeSunPosition(9000.0F + hour / 48.0F, 0.6981317F)
            Assert.InRange(sun.Azimuth, 0.0F, 6.2831855F)
            Assert.InRange(sun.Altitude, -1.5707964F, 1.5707964F)
            altitudes.Add(sun.Altitude)
        Next
        ' The altitude must pass above 0.3 rad and below −0.3 rad, so the sun is shown both rising
        ' and setting.
        Assert.True(altitudes.Max() > 0.3F AndAlso altitudes.Min() < -0.3F)
    End Sub

    <Fact>
    Public Sub ZenithAngleIsMeasuredFromStraightUp()
        ' The angle is measured from +Y, so a vector pointing up gives 0 and one pointing down
        ' gives π. The zero vector counts as π/2, the same as a horizontal vector.
        Assert.Equal(0.0F, SkyModel.ComputeZenithAngle(New TV_3DVECTOR(0, 1, 0)), 5)
        Assert.Equal(1.5707964F, SkyModel.ComputeZenithAngle(New TV_3DVECTOR(1, 0, 0)), 5)
        Assert.Equal(1.5707964F, SkyModel.ComputeZenithAngle(New TV_3DVECTOR(0, 0, 0)), 5)
        Assert.Equal(3.1415927F, SkyModel.ComputeZenithAngle(New TV_3DVECTOR(0, -1, 0)), 5)
    End Sub

    ''' <summary>
    ''' Zenith luminance stays non-negative past the turn of tan, and the Perez luminance stays
    ''' finite at and below the horizon.
    ''' </summary>
    <Fact>
    Public Sub LuminanceAtTheZenithAndTheHorizon()
        Assert.InRange(SkyModel.ComputeChromaticity(2.0F, 0.0F).Luminance, 15.3F, 15.7F)
        Assert.True(SkyModel.ComputeChromaticity(2.0F, -0.5F).Luminance > 0)
        Dim coefficients As SkyModel.CoefficientSet = SkyModel.ComputeCoefficients(2.0F)
        ' This is the Perez A coefficient for turbidity 2: 0.1787·2 − 1.4630 = −1.1056.
        Assert.Equal(-1.1056F, coefficients.LuminanceValues(0), 4)
        For Each theta As Single In {1.5707964F, 2.0F}
            Dim luminance As Single = SkyModel.ComputeLuminance(2.0F, theta, SkyModel.ComputeChromaticity(2.0F, theta), coefficients)
            Assert.False(Single.IsNaN(luminance) OrElse Single.IsInfinity(luminance))
        Next
    End Sub

    <Fact>
    Public Sub WhitePointConvertsToWhiteAndColoursClamp()
        Dim white As SkyModel.Chromaticity
        ' These are the D65 white point chromaticities. At luminance 1 each RGB channel must come
        ' out within 0.02 of 1.
        white.ChromaX = 0.3127F
        white.ChromaY = 0.329F
        white.Luminance = 1.0F
        Dim rgb As TV_COLOR = SkyModel.ConvertToRgb(white)
        For Each channel As Single In {rgb.r, rgb.g, rgb.b}
            Assert.InRange(channel, 0.98F, 1.02F)
        Next
        ' ClampColor limits each channel to the range 0 to 1, and Clamp01 passes NaN through
        ' unchanged.
        Dim clamped As TV_COLOR = SkyModel.ClampColor(New TV_COLOR(1.5F, -0.2F, 0.5F, 1.0F))
        Assert.Equal({1.0F, 0.0F, 0.5F}, {clamped.r, clamped.g, clamped.b})
        Assert.True(Single.IsNaN(SkyModel.Clamp01(Single.NaN)))
        ' NormalizeValue maps 5 in the range 0 to 10 to 0.5. ToVector places ChromaX, ChromaY and
        ' Luminance in x, y and z.
        Assert.Equal(0.5F, SkyModel.NormalizeValue(5.0F, 0.0F, 10.0F))
        Assert.Equal({0.3127F, 0.329F, 1.0F}, {white.ToVector().x, white.ToVector().y, white.ToVector().z})
    End Sub
End Class
