' Drives a timed 3D benchmark scene on this form. Init3d creates the engine and its parts through
' Graphics3d, shows a loading message with Pre3d and builds assets with Load3d; Render3d then
' loops until BenchmarkRunner reports completion. Load3d unpacks a data archive into the all-users
' application-data folder, builds the sky dome, cloud layer, sun and moon billboards, terrain and
' five water meshes, then deletes the unpacked folder. Each frame, UpdateWater renders mirrored
' terrain into a surface the water samples, and UpdateSky moves sun, moon, sky, clouds, fog and
' light from the simulated clock skyDate. The fields are shared state filled in that order.
Imports System.IO
Imports System.Runtime.CompilerServices
Imports MTV3D65

Partial Public Class frmGfx
#Region "Nova 3D Variables"
  Private engine As MTV3D65.TVEngine
  Private scene As MTV3D65.TVScene
  Private globals As MTV3D65.TVGlobals
  Private atmosphere As MTV3D65.TVAtmosphere
  ''' <summary>
  ''' Public so other code can reach the engine's light system; sunLight is built on this instance
  ''' in Load3d.
  ''' </summary>
  Public light As MTV3D65.TVLightEngine
  Private textureFactory As MTV3D65.TVTextureFactory
  Private materialFactory As MTV3D65.TVMaterialFactory
  Public maths As MTV3D65.TVMathLibrary
  Private screenText As MTV3D65.TVScreen2DText

  ''' <summary>
  ''' Opened in Load3d and read once; the folder it is extracted into is deleted before Load3d
  ''' returns.
  ''' </summary>
  Private dataArchive As Ionic.Zip.ZipFile
  ''' <summary>
  ''' Set twice: Pre3d creates a 16-point font for the loading message, and Load3d replaces it with
  ''' a 10-point font used by Render3d's overlay.
  ''' </summary>
  Private fontId As Integer

  Private screen2D As MTV3D65.TVScreen2DImmediate

  Private camera As MTV3D65.TVCamera
  Private landscape As MTV3D65.TVLandscape
  Private antiAlias As Integer

  ''' <summary>
  ''' Scales the per-frame cloud drift in UpdateSky; the drift is per frame, not per elapsed second.
  ''' </summary>
  Private timeFactor As Double
  ''' <summary>
  ''' Captured once in Graphics3d after the form is sized; UpdateSky sizes the sun flare from its x.
  ''' </summary>
  Private screenSize As MTV3D65.TV_2DVECTOR
  ''' <summary>
  ''' Simulated clock driving the sun; Render3d advances it and UpdateSky adds its time of day to
  ''' julianDay.
  ''' </summary>
  Private skyDate As Date

  Private skyShader As MTV3D65.TVShader
  Private cloudShader As MTV3D65.TVShader

  Private skyMesh, cloudMesh, sunBillboard, moonBillboard As MTV3D65.TVMesh
  Private sunLight As LightSource

  ''' <summary>
  ''' Day count for skyDate's date, fixed in Load3d; UpdateSky adds the fraction of the day elapsed.
  ''' </summary>
  Private julianDay As Single
  Private sunPosition, moonPosition As MTV3D65.TV_3DVECTOR

  ''' <summary>
  ''' sunScreenPos is written by Project3DPointTo2D at the end of UpdateSky and used by Render3d to
  ''' centre the flare images.
  ''' </summary>
  Private sunScreenPos, flarePos As MTV3D65.TV_2DVECTOR
  Private sunVisible, reservedFlag1, sunOnScreen, reservedFlag2 As Boolean
  ''' <summary>
  ''' nightFactor ends each UpdateSky in 0.05 to 1.0; flareSize is the flare's half-width in pixels.
  ''' </summary>
  Private flareSize, nightFactor As Single

  Private Shared turbidity As Single
  ''' <summary>
  ''' The two cloud offsets start at zero and only grow, by a fixed step each UpdateSky call.
  ''' </summary>
  Private windDirection, cloudParam1, cloudParam2, cloudOffsetSlow, cloudOffsetFast As MTV3D65.TV_2DVECTOR
  Private Shared baseCloudColor, nightCloudColor, duskCloudColor As MTV3D65.TV_3DVECTOR

  Private waterShader, outerWaterShader As MTV3D65.TVShader
  Private reflectionSurface As MTV3D65.TVRenderSurface

  Private waterMesh, waterSouth, waterNorth, waterWest, waterEast As MTV3D65.TVMesh
  ''' <summary>
  ''' Scratch matrix that UpdateWater overwrites with each reflection before using it.
  ''' </summary>
  Private reflectMatrix As MTV3D65.TV_3DMATRIX
  ''' <summary>
  ''' Water surface plane set in Graphics3d; UpdateWater mirrors the camera across it.
  ''' </summary>
  Private waterPlane As MTV3D65.TV_PLANE
#End Region

  ''' <summary>
  ''' Set true only when Load3d reaches its end without an exception.
  ''' </summary>
  Public loadSet As Boolean
  ''' <summary>
  ''' Summed with per-frame FPS in Render3d; see Render3d for how to read it with frameCount.
  ''' </summary>
  Public fpsTotal As Long
  Public frameCount As Decimal

  Public gpushader As String
  ''' <summary>
  ''' 2, 1 or 0 depending on which shader-profile match Load3d finds; it stays unchanged when none
  ''' matches.
  ''' </summary>
  Public pixelShader As Integer

#Region "Load3D"
  <MethodImplAttribute(MethodImplOptions.NoInlining)> Public Function Load3d(ByVal indiv As Boolean) As Boolean
    light.SetGlobalAmbient(0.0F, 0.0F, 0.0F)
    ' Creates a 10-point texture font that replaces the one Pre3d made, so the loading-message
    ' font is no longer referenced.
    fontId = screenText.TextureFont_Create(StringLookup.GetString(-2120330994), StringLookup.GetString(-2120331003), 10, False, False, False, False)
    ' Shader detection runs only when indiv is False; otherwise gpushader and pixelShader keep
    ' whatever value they already had.
    If indiv = False Then
      If engine.GetShaderProfile.IndexOf(StringLookup.GetString(-2120329488)) > -1 Then
        Me.gpushader = StringLookup.GetString(-2120329495)
        Me.pixelShader = 2
      ElseIf engine.GetShaderProfile.IndexOf(StringLookup.GetString(-2120329534)) > -1 Then
        Me.gpushader = StringLookup.GetString(-2120329541)
        Me.pixelShader = 1
      ElseIf engine.GetShaderProfile = String.Empty Then
        Me.gpushader = StringLookup.GetString(-2120329574)
        Me.pixelShader = 0
      End If
    End If
    ' The camera must be bound to the engine before the render surface below adopts it.
    engine.SetCamera(camera)
    camera.SetViewFrustum(60.0F, 100000.0F, 1.0F)
    camera.SetPosition(-200.0F, 175.0F, -1809.0F)
    ' Every asset loaded below is read from the folder this archive is extracted into, so the
    ' extraction has to come first.
    dataArchive = Ionic.Zip.ZipFile.Read(My.Application.Info.DirectoryPath & StringLookup.GetString(-2120329614))
    dataArchive.Password = StringLookup.GetString(-2120329634)
    ' Lets repeated runs extract over files left from an earlier run without failing.
    dataArchive.ExtractExistingFile = Ionic.Zip.ExtractExistingFileAction.OverwriteSilently
    dataArchive.ExtractAll(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120329651))
    ' Three SetValues overloads fill the light's colour, its intensity and its remaining defaults;
    ' UpdateSky later sets the first two every frame.
    sunLight = New LightSource(StringLookup.GetString(-2120329666), light, maths)
    sunLight.SetValues(1.0F, 1.0F, 1.0F)
    sunLight.SetValues(1.0F)
    sunLight.SetValues()
    skyShader = scene.CreateShader(StringLookup.GetString(-2120329679))
    cloudShader = scene.CreateShader(StringLookup.GetString(-2120329695))
    skyMesh = scene.CreateMeshBuilder(StringLookup.GetString(-2120329716))
    cloudMesh = scene.CreateMeshBuilder(StringLookup.GetString(-2120329224))
    ' An all-black material that the moon billboard receives below; UpdateSky sets its emissive
    ' from nightFactor.
    materialFactory.CreateMaterialQuick(0.0F, 0.0F, 0.0F, 0.0F, StringLookup.GetString(-2120329239))
    skyShader.CreateFromEffectFile(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120329252))
    textureFactory.LoadTexture(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120329278), StringLookup.GetString(-2120329301))
    textureFactory.LoadTexture(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120329315), StringLookup.GetString(-2120329343))
    textureFactory.LoadTexture(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120329359), StringLookup.GetString(-2120329387))
    textureFactory.LoadTexture(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120329403), StringLookup.GetString(-2120329426))
    textureFactory.LoadTexture(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120329436), StringLookup.GetString(-2120329239))
    textureFactory.LoadCubeTexture(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120329458), StringLookup.GetString(-2120330006), 256, CType(0, CONST_TV_COLORKEY), False)
    textureFactory.LoadTexture(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120330031), StringLookup.GetString(-2120330053))
    textureFactory.LoadTexture(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120330066), StringLookup.GetString(-2120330088))
    skyMesh.LoadTVM(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120330097), False)
    skyMesh.SetMeshFormat(129)
    skyMesh.SetCollisionEnable(False)
    ' The cloud mesh is scaled by 178.2, 99 percent of this 180, so the cloud shell sits just
    ' inside the sky dome.
    skyMesh.SetScale(180.0F, 180.0F, 180.0F)
    skyMesh.SetTextureEx(0, globals.GetTex(StringLookup.GetString(-2120329301)))
    skyMesh.SetShader(skyShader)
    cloudMesh.LoadTVM(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120330125), False)
    cloudMesh.SetTextureEx(0, globals.GetTex(StringLookup.GetString(-2120329343)))
    cloudMesh.SetTextureEx(1, globals.GetTex(StringLookup.GetString(-2120329387)))
    cloudMesh.SetMeshFormat(3)
    cloudMesh.SetScale(178.2F, 178.2F, 178.2F)
    cloudMesh.SetShader(cloudShader)
    ' The shader object was already attached to cloudMesh above; loading its effect afterwards
    ' still reaches the mesh because the same object is used.
    cloudShader.CreateFromEffectFile(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120330147))
    cloudShader.SetEffectParamTexture(StringLookup.GetString(-2120330178), globals.GetTex(StringLookup.GetString(-2120330006)))

    sunBillboard = scene.CreateBillboard(globals.GetTex(StringLookup.GetString(-2120329426)), 0.0F, 0.0F, 0.0F, 1200.0F, 1200.0F, StringLookup.GetString(-2120329426), True)
    sunBillboard.SetBillboardType(CType(0, CONST_TV_BILLBOARDTYPE))
    sunBillboard.SetBlendingMode(CONST_TV_BLENDINGMODE.TV_BLEND_ADD)
    sunBillboard.SetLightingMode(CONST_TV_LIGHTINGMODE.TV_LIGHTING_NONE)
    sunBillboard.SetAlphaTest(False, 0, False)
    sunBillboard.SetCollisionEnable(False)

    ' The moon copies the sun billboard's settings and changes only lighting, scale, texture and
    ' material; at scale 0.5 it is 600 by 600 units.
    moonBillboard = sunBillboard.Duplicate(StringLookup.GetString(-2120329239), True)
    moonBillboard.SetLightingMode(CONST_TV_LIGHTINGMODE.TV_LIGHTING_MANAGED)
    moonBillboard.SetScale(0.5F, 0.5F, 0.5F)
    moonBillboard.SetTexture(globals.GetTex(StringLookup.GetString(-2120329239)))
    moonBillboard.SetMaterial(globals.GetMat(StringLookup.GetString(-2120329239)))

    ' Month-shift day count: for January, monthShift = (14 - 1) \ 12 = 1 and monthIndex = 1 + 12 -
    ' 3 = 10; for March, monthShift = 11 \ 12 = 0 and monthIndex = 0, so counting starts at March.
    Dim monthShift As Integer = (14 - skyDate.Month) \ 12
    Dim yearValue, monthIndex As Integer
    ' yearValue comes from the constant 6775, not from skyDate.Year, so only the month and day of
    ' skyDate change the result.
    yearValue = 6775 - monthShift
    monthIndex = skyDate.Month + (12 * monthShift) - 3
    julianDay = CSng(skyDate.Day + (((153 * monthIndex) + 2) \ 5) + (yearValue * 365) + (yearValue \ 4) - (yearValue \ 100) + (yearValue \ 400) - 32045)
    ' The two subtractions shift the day count by a fixed offset and by one hour (1/24 day);
    ' UpdateSky then adds the time of day.
    julianDay -= 2442414.0F
    julianDay -= 1.0F / 24.0F
    ' Terrain material; UpdateSky rewrites its ambient colour every frame.
    Dim materialId As Integer = materialFactory.CreateMaterial(StringLookup.GetString(-2120330202))
    materialFactory.SetAmbient(materialId, 1, 1, 1, 1)
    materialFactory.SetDiffuse(materialId, 1, 1, 1, 1)
    materialFactory.SetEmissive(materialId, 0, 0, 0, 1.0F)
    materialFactory.SetSpecular(materialId, 0, 0, 0, 1.0F)
    materialFactory.SetOpacity(materialId, 1.0F)

    textureFactory.LoadTexture(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120330214), StringLookup.GetString(-2120330236))
    textureFactory.LoadTexture(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120329742), StringLookup.GetString(-2120329766))

    landscape = scene.CreateLandscape()
    landscape.SetAffineLevel(CType(2, CONST_TV_LANDSCAPE_AFFINE))
    ' Builds terrain from the extracted height data as 10 by 10 chunks; ExpandTexture below
    ' stretches one texture over the same 10 by 10 grid.
    landscape.GenerateTerrain(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120329781), CType(8, CONST_TV_LANDSCAPE_PRECISION), 10, 10, 0.0F, 80.0F, 0.0F, True)
    landscape.SetLightingMode(CONST_TV_LIGHTINGMODE.TV_LIGHTING_MANAGED)
    landscape.SetMaterial(globals.GetMat(StringLookup.GetString(-2120330202)))
    landscape.ExpandTexture(globals.GetTex(StringLookup.GetString(-2120330236)), 0, 0, 10, 10, True)
    landscape.SetScale(1.0F, 2.0F, 1.0F)
    landscape.SetDetailTexture(globals.GetTex(StringLookup.GetString(-2120329766)))
    landscape.SetDetailTextureScale(6.0F, 6.0F)
    landscape.SetDetailMode(CType(5, CONST_TV_DETAILMAP_MODE))
    ' Distance-based detail reduction starts at 1000 units.
    landscape.EnableLOD(True, 1000.0F, CType(16, CONST_TV_LANDSCAPE_PRECISION), 0.0F, False)
    landscape.SetProgressiveLOD(True)
    textureFactory.LoadVolumeTexture(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120329810), StringLookup.GetString(-2120329841), CType(-327764, CONST_TV_COLORKEY), True)
    textureFactory.LoadTexture(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120329859), StringLookup.GetString(-2120329889))

    ' One 384 by 384 surface is shared by all five water meshes as texture stage 0; UpdateWater
    ' redraws it each frame.
    reflectionSurface = scene.CreateRenderSurface(384, 384, True, CType(22, CONST_TV_RENDERSURFACEFORMAT))
    ' The surface renders through the main camera, so UpdateWater mirrors that camera's matrix
    ' before rendering into it.
    reflectionSurface.SetNewCamera(camera)
    waterMesh = scene.CreateMeshBuilder(StringLookup.GetString(-2120329907))
    ' Central water square from (0, 0) to (2560, 2560) at height 110.
    waterMesh.AddFloorGrid(1, 0.0F, 0.0F, 2560.0F, 2560.0F, 1, 1, 110.0F, 1.0F, 1.0F)
    waterMesh.SetTextureEx(0, reflectionSurface.GetTexture)
    waterMesh.SetTextureEx(1, globals.GetTex(StringLookup.GetString(-2120329841)))
    waterMesh.SetLightingMode(CONST_TV_LIGHTINGMODE.TV_LIGHTING_NORMAL)
    waterMesh.SetCullMode(CType(1, CONST_TV_CULLING))
    waterShader = scene.CreateShader(StringLookup.GetString(-2120329923))
    waterShader.CreateFromEffectFile(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120329951))
    waterMesh.SetShader(waterShader)
    waterShader.SetEffectParamTexture(StringLookup.GetString(-2120328453), globals.GetTex(StringLookup.GetString(-2120329889)))

    waterSouth = scene.CreateMeshBuilder(StringLookup.GetString(-2120328470))
    ' The four outer strips surround the central square: south covers z from -5120 to 0 and north
    ' z from 2560 to 7680, both across x from -5120 to 7680; west and east fill x from -5120 to 0
    ' and 2560 to 7680 beside the square. Together they cover 12800 by 12800.
    waterSouth.AddFloorGrid(1, -5120.0F, -5120.0F, 7680.0F, 0.0F, 1, 1, 110.0F, 5.0F, 3.0F)
    waterNorth = scene.CreateMeshBuilder(StringLookup.GetString(-2120328490))
    waterNorth.AddFloorGrid(1, -5120.0F, 2560.0F, 7680.0F, 7680.0F, 1, 1, 110.0F, 5.0F, 3.0F)
    waterWest = scene.CreateMeshBuilder(StringLookup.GetString(-2120328510))
    waterWest.AddFloorGrid(1, -5120.0F, 0.0F, 0.0F, 2560.0F, 1, 1, 110.0F, 2.0F, 1.0F)
    waterEast = scene.CreateMeshBuilder(StringLookup.GetString(-2120328530))
    waterEast.AddFloorGrid(1, 2560.0F, 0.0F, 7680.0F, 2560.0F, 1, 1, 110.0F, 2.0F, 1.0F)

    waterSouth.SetTextureEx(0, reflectionSurface.GetTexture)
    waterSouth.SetTextureEx(1, globals.GetTex(StringLookup.GetString(-2120329841)))
    waterSouth.SetLightingMode(CONST_TV_LIGHTINGMODE.TV_LIGHTING_NORMAL)
    waterSouth.SetCullMode(CType(1, CONST_TV_CULLING))

    waterNorth.SetTextureEx(0, reflectionSurface.GetTexture)
    waterNorth.SetTextureEx(1, globals.GetTex(StringLookup.GetString(-2120329841)))
    waterNorth.SetLightingMode(CONST_TV_LIGHTINGMODE.TV_LIGHTING_NORMAL)
    waterNorth.SetCullMode(CType(1, CONST_TV_CULLING))

    waterWest.SetTextureEx(0, reflectionSurface.GetTexture)
    waterWest.SetTextureEx(1, globals.GetTex(StringLookup.GetString(-2120329841)))
    waterWest.SetLightingMode(CONST_TV_LIGHTINGMODE.TV_LIGHTING_NORMAL)
    waterWest.SetCullMode(CType(1, CONST_TV_CULLING))

    waterEast.SetTextureEx(0, reflectionSurface.GetTexture)
    waterEast.SetTextureEx(1, globals.GetTex(StringLookup.GetString(-2120329841)))
    waterEast.SetLightingMode(CONST_TV_LIGHTINGMODE.TV_LIGHTING_NORMAL)
    waterEast.SetCullMode(CType(1, CONST_TV_CULLING))

    outerWaterShader = scene.CreateShader(StringLookup.GetString(-2120328550))
    outerWaterShader.CreateFromEffectFile(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120328568))

    ' The outer strips share a separate effect from the central square while keeping the same
    ' reflection and stage-1 textures.
    waterSouth.SetShader(outerWaterShader)
    waterNorth.SetShader(outerWaterShader)
    waterWest.SetShader(outerWaterShader)
    waterEast.SetShader(outerWaterShader)

    ' Normalizes in place; the plane from Graphics3d already has a unit normal, so the plane stays
    ' the same.
    maths.TVPlaneNormalize(waterPlane, waterPlane)
    ' Removes the extracted folder recursively; every asset above has been loaded by now, and any
    ' later read from that folder would fail.
    Directory.Delete(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData & StringLookup.GetString(-2120329651), True)
    loadSet = True
    Return True
  End Function
#End Region

#Region "Init3d"
  ''' <summary>
  ''' Order matters: Graphics3d creates the objects that Pre3d draws with, and Load3d needs both.
  ''' Note h comes before w.
  ''' </summary>
  Public Sub Init3d(ByVal h As Integer, ByVal w As Integer, ByVal full As Boolean, ByVal aa As Integer, ByVal indiv As Boolean)
    engine = New MTV3D65.TVEngine
    antiAlias = aa
    Graphics3d(h, w, full, aa)
    Pre3d()
    Load3d(indiv)
  End Sub

  ''' <summary>
  ''' Starts the engine on this form at the given size, or on the whole screen, creates the engine
  ''' parts that the scene uses and sets the scene's starting values.
  ''' </summary>
  Public Sub Graphics3d(ByVal h As Integer, ByVal w As Integer, ByVal full As Boolean, ByVal aa As Integer)
    ' Hides the cursor once the form is shown and shows it again on closing.
    AddHandler Me.Shown, AddressOf myShown
    AddHandler Me.FormClosing, AddressOf myClosing
    If full Then
      Me.Bounds = Screen.PrimaryScreen.Bounds
    Else
      Me.ClientSize = New Size(w, h)
    End If
    engine.Init3DWindowed(Me.Handle, aa)
    ' Captured after the resize and engine start; later changes to the form size are not picked
    ' up.
    screenSize = New MTV3D65.TV_2DVECTOR(Me.ClientSize.Width, Me.ClientSize.Height)
    scene = New MTV3D65.TVScene
    globals = New MTV3D65.TVGlobals
    atmosphere = New MTV3D65.TVAtmosphere
    light = New MTV3D65.TVLightEngine
    textureFactory = New MTV3D65.TVTextureFactory
    materialFactory = New MTV3D65.TVMaterialFactory
    maths = New MTV3D65.TVMathLibrary
    screenText = New MTV3D65.TVScreen2DText
    screen2D = New MTV3D65.TVScreen2DImmediate
    camera = New MTV3D65.TVCamera
    ' The sky starts in the morning of the current day; at 3000 times speed the run sees the sun rise.
    skyDate = Date.Today.AddHours(6)
    turbidity = 2.0F
    ' With wind (1, 0.5), the fast cloud offset moves (0.001, 0.0005) per frame and the slow
    ' offset half that.
    timeFactor = 0.001
    windDirection = New MTV3D65.TV_2DVECTOR(1.0F, 0.5F)
    cloudParam1 = New MTV3D65.TV_2DVECTOR(0.5F, 0.5F)
    cloudParam2 = New MTV3D65.TV_2DVECTOR(1.0F, 0.2F)
    nightCloudColor = New MTV3D65.TV_3DVECTOR(0.05F, 0.05F, 0.1F)
    duskCloudColor = New MTV3D65.TV_3DVECTOR(0.9F, 0.5F, 0.3F)
    ' The water lies at height 110, the height of the water meshes' floor grids.
    waterPlane = New MTV3D65.TV_PLANE(New MTV3D65.TV_3DVECTOR(0.0F, 1.0F, 0.0F), -110.0F)
  End Sub
#End Region

#Region "Pre3d"
  Public Sub Pre3d()
    engine.Clear(False)
    screenText.Action_BeginText()
    fontId = screenText.TextureFont_Create(StringLookup.GetString(-2120330994), StringLookup.GetString(-2120328596), 16, False, False, False, False)
    screenText.TextureFont_DrawText(AppInfo.LoadingMessage() & StringLookup.GetString(-2120328608), CSng((Me.Width / 2) - 70), CSng((Me.Height / 2) - 15), globals.RGBA(1.0F, 1.0F, 1.0F, 1.0F), fontId)
    screenText.Action_EndText()
    engine.RenderToScreen()
  End Sub
#End Region

  ''' <summary>
  ''' Renders the scene mirrored in the water plane into reflectionSurface. It restores the camera's
  ''' projection and matrix before returning, so Render3d's main pass sees the unchanged camera.
  ''' </summary>
  Public Sub UpdateWater()
    '==== camera coordinate matrix ===

    'setup camera matrix
    Dim savedMatrix As MTV3D65.TV_3DMATRIX = camera.GetMatrix()
    'set rotation matrix
    Dim viewMatrix As MTV3D65.TV_3DMATRIX = camera.GetRotationMatrix()
    'set position
    Dim camPos As MTV3D65.TV_3DVECTOR = camera.GetPosition()
    ' The rotation matrix has no translation, so the camera position is written into the fourth
    ' row to give a full camera-to-world matrix.
    viewMatrix.m41 = camPos.x
    viewMatrix.m42 = camPos.y
    viewMatrix.m43 = camPos.z


    maths.TVMatrixReflect(reflectMatrix, waterPlane)
    ' Mirrors the camera across the water plane; a camera at height 175 ends up at 45, since 2 ×
    ' 110 − 175 = 45.
    viewMatrix = viewMatrix * reflectMatrix
    'create plane for water
    Dim mirrorPlane As New MTV3D65.TV_PLANE
    Dim planeOrigin As New MTV3D65.TV_3DVECTOR(viewMatrix.m41, viewMatrix.m42, viewMatrix.m43)

    ' Builds a plane through the mirrored camera position, spanned by its forward (third row) and
    ' up (second row) axes; reflecting across it reverses only the sideways axis, undoing the
    ' mirror flip of the basis.
    maths.TVPlaneFromPoints(mirrorPlane, planeOrigin, planeOrigin + New MTV3D65.TV_3DVECTOR(viewMatrix.m31, viewMatrix.m32, viewMatrix.m33), planeOrigin + New MTV3D65.TV_3DVECTOR(viewMatrix.m21, viewMatrix.m22, viewMatrix.m23))
    maths.TVMatrixReflect(reflectMatrix, mirrorPlane)
    viewMatrix = viewMatrix * reflectMatrix
    '==== camera projection clip space ===

    Dim transposed As New MTV3D65.TV_3DMATRIX
    maths.TVMatrixTranspose(transposed, viewMatrix)
    Dim clipPlane As New MTV3D65.TV_4DVECTOR
    ' The water plane with its distance raised by 10: (0,1,0,-110) becomes (0,1,0,-100), i.e. y =
    ' 100, 10 units below the surface. It is then moved into camera space with the transposed
    ' matrix.
    maths.TVVec4Transform(clipPlane, New MTV3D65.TV_4DVECTOR(waterPlane.Normal.x, waterPlane.Normal.y, waterPlane.Normal.z, waterPlane.Dist + 10), transposed)
    Dim projection As MTV3D65.TV_3DMATRIX = camera.GetProjectionMatrix()
    Dim obliqueProjection As MTV3D65.TV_3DMATRIX = projection
    Dim corner As New MTV3D65.TV_4DVECTOR
    ' The corner of the view volume on the plane's side, picked by the signs of the plane's x and
    ' y. Scaling the plane so that its dot product with this point is 1 keeps the far range usable
    ' once the plane replaces the near plane.
    corner.x = Math.Sign(clipPlane.x) / obliqueProjection.m11
    corner.y = Math.Sign(clipPlane.y) / obliqueProjection.m22
    corner.z = 1
    corner.w = (1 - obliqueProjection.m33) / obliqueProjection.m43

    ' Writing the scaled plane into the third column makes the projection's near clip lie on the
    ' clip plane, so terrain below it does not appear in the reflection.
    Dim scaledPlane As MTV3D65.TV_4DVECTOR = clipPlane * (1.0F / (clipPlane * corner))
    obliqueProjection.m13 = scaledPlane.x
    obliqueProjection.m23 = scaledPlane.y
    obliqueProjection.m33 = scaledPlane.z
    obliqueProjection.m43 = scaledPlane.w

    camera.SetMatrix(viewMatrix)
    reflectionSurface.StartRender()
    ' The atmosphere is drawn before the custom projection is set, so it uses the normal
    ' projection; only the landscape is clipped by the oblique one.
    atmosphere.Atmosphere_Render()
    camera.SetCustomProjection(obliqueProjection)
    landscape.Render()
    reflectionSurface.EndRender()
    ' Both restores are needed because the main pass in Render3d uses the same camera object.
    camera.SetCustomProjection(projection)
    camera.SetMatrix(savedMatrix)
  End Sub

  ''' <summary>
  ''' camPosXZ is the camera position with y set to 0, so the sun direction does not change as the
  ''' camera rises.
  ''' </summary>
  Public Sub UpdateSky(ByRef camPosXZ As MTV3D65.TV_3DVECTOR)
    Dim sun As SkyModel.SolarPosition = SkyModel.ComputeSunPosition(julianDay + CSng(skyDate.TimeOfDay.TotalDays), 0.6981317F)
    ' The sun moves only while the camera's z is below 5250; Render3d pushes the camera forward in
    ' z, so past that point sunPosition stays frozen while sky colours keep changing.
    If camera.GetPosition().z < 5250.0F Then
      ' The sun is placed 12500 units from the origin, and its angle is taken from the solar
      ' altitude scaled by -200.
      sunPosition = maths.MoveAroundPoint(New MTV3D65.TV_3DVECTOR(0.0F, 0.0F, 0.0F), 12500.0F, 110.0F, -sun.Altitude * 200.0F)
      sunBillboard.SetPosition(sunPosition.x, sunPosition.y, sunPosition.z)
    End If
    moonPosition = sunPosition
    ' The moon is the sun position lowered 9000, normalized and scaled by -9000: a sun at (0,
    ' 12500, 0) gives (0, 3500, 0), then (0, 1, 0), then a moon at (0, -9000, 0).
    moonPosition.y = moonPosition.y - 9000.0F
    maths.TVVec3Normalize(moonPosition, moonPosition)
    maths.TVVec3Scale(moonPosition, moonPosition, -9000.0F)
    moonBillboard.SetPosition(moonPosition.x, moonPosition.y, moonPosition.z)

    Dim sunDir As New MTV3D65.TV_3DVECTOR()
    maths.TVVec3Subtract(sunDir, sunPosition, camPosXZ)
    maths.TVVec3Normalize(sunDir, sunDir)
    Dim zenith As Single = SkyModel.ComputeZenithAngle(sunDir)
    skyShader.SetEffectParamFloat(StringLookup.GetString(-2120328618), zenith)
    skyShader.SetEffectParamVector3(StringLookup.GetString(-2120328634), sunDir)
    ' 0 while the sun is above the horizon, rising to 0.95 as the altitude falls to -0.31415927;
    ' the shader gets this value before the 0.05 is added below.
    nightFactor = SkyModel.Clamp01(SkyModel.NormalizeValue(sun.Altitude, 0.0F, -0.31415927F)) * 0.95F
    skyShader.SetEffectParamFloat(StringLookup.GetString(-2120328649), nightFactor)
    ' The moon's emissive uses 0.05 to 1.0, so it never goes fully dark.
    nightFactor += 0.05F
    materialFactory.SetEmissive(globals.GetMat(StringLookup.GetString(-2120329239)), nightFactor, nightFactor, nightFactor, 0.0F)
    Dim dayFactor As Single = SkyModel.Clamp01(SkyModel.NormalizeValue(sun.Altitude, -0.31415927F, 0.2617994F))
    ' Terrain ambient runs from 0.16 at night to 0.21 in full day (dayFactor 1); the blue channel
    ' is held at 0.2.
    Dim ambient As Single = -0.05F * (1.0F - dayFactor) + 0.21F
    materialFactory.SetAmbient(globals.GetMat(StringLookup.GetString(-2120330202)), ambient, ambient, 0.2F, 1.0F)
    ' Sends 1 minus the value sent above, i.e. 1.0 by day, falling to 0.05 at full night.
    skyShader.SetEffectParamFloat(StringLookup.GetString(-2120328671), 1.0F - (nightFactor - 0.05F))

    Dim chroma As SkyModel.Chromaticity = SkyModel.ComputeChromaticity(turbidity, zenith)
    Dim coefficients As SkyModel.CoefficientSet = SkyModel.ComputeCoefficients(turbidity)
    skyShader.SetEffectParamVector3(StringLookup.GetString(-2120328694), chroma.ToVector())
    ' Five coefficients per channel; each parameter name is built from a prefix, the index and a
    ' suffix, so the effect must declare all fifteen.
    For index As Integer = 0 To 4
      skyShader.SetEffectParamFloat(StringLookup.GetString(-2120328199) & CStr(index) & StringLookup.GetString(-2120328224), coefficients.XValues(index))
      skyShader.SetEffectParamFloat(StringLookup.GetString(-2120328232) & CStr(index) & StringLookup.GetString(-2120328224), coefficients.YValues(index))
      skyShader.SetEffectParamFloat(StringLookup.GetString(-2120328253) & CStr(index) & StringLookup.GetString(-2120328224), coefficients.LuminanceValues(index))
    Next
    ' With turbidity 2 the exposure is 1 / 1.6 = 0.625, and the parameter above it gets 0.9375.
    Dim exposure As Single = 1.0F / (1.6F + (turbidity - 2.0F) * 0.1F)
    skyShader.SetEffectParamFloat(StringLookup.GetString(-2120328277), 1.5F * exposure)
    skyShader.SetEffectParamFloat(StringLookup.GetString(-2120328303), exposure)
    skyShader.SetEffectParamFloat(StringLookup.GetString(-2120328328), -1.25F / SkyModel.ComputeLuminance(turbidity, zenith, chroma, coefficients))

    ' Steps are per call, not per elapsed time, so clouds drift faster at higher frame rates.
    Dim fastStep As New MTV3D65.TV_2DVECTOR(CSng(windDirection.x * timeFactor), CSng(windDirection.y * timeFactor))
    maths.TVVec2Add(cloudOffsetFast, cloudOffsetFast, fastStep)
    Dim slowStep As New MTV3D65.TV_2DVECTOR(CSng(windDirection.x / 2.0F * timeFactor), CSng(windDirection.y / 2.0F * timeFactor))
    maths.TVVec2Add(cloudOffsetSlow, cloudOffsetSlow, slowStep)
    cloudShader.SetEffectParamVector2(StringLookup.GetString(-2120328348), cloudOffsetSlow)
    cloudShader.SetEffectParamVector2(StringLookup.GetString(-2120328376), cloudOffsetFast)

    Dim skyColor As MTV3D65.TV_COLOR = SkyModel.ComputeSkyColor(turbidity, zenith, chroma, coefficients)
    Dim cloudColor As New MTV3D65.TV_3DVECTOR(skyColor.r, skyColor.g, skyColor.b)
    ' With turbidity 2 the lower bound is π / 5, about 0.628.
    Dim duskFactor As Single = SkyModel.Clamp01(SkyModel.NormalizeValue(sun.Altitude, CSng(Math.PI / (6.0F - turbidity / 2.0F)), 0.2617994F))
    ' First blends from the night colour toward the sky colour by dayFactor, then from the dusk
    ' colour toward that result by duskFactor, so a low duskFactor tints the clouds orange.
    maths.TVVec3Lerp(cloudColor, nightCloudColor, cloudColor, dayFactor)
    maths.TVVec3Lerp(cloudColor, duskCloudColor, cloudColor, duskFactor)
    cloudShader.SetEffectParamVector3(StringLookup.GetString(-2120328404), cloudColor)
    ' Fog takes half the cloud colour; its density is turbidity / 8500, about 0.000235 for
    ' turbidity 2.
    atmosphere.Fog_SetColor(cloudColor.x / 2.0F, cloudColor.y / 2.0F, cloudColor.z / 2.0F)
    atmosphere.Fog_SetParameters(0.0F, 0.0F, CSng(turbidity / 8500.0))
    cloudShader.SetEffectParamVector2(StringLookup.GetString(-2120328421), cloudParam1)
    cloudShader.SetEffectParamVector2(StringLookup.GetString(-2120328439), cloudParam2)

    Dim lightDir As New MTV3D65.TV_3DVECTOR()
    maths.TVVec3Subtract(lightDir, sunPosition, camPosXZ)
    ' Position holds a direction here: the unit vector from the camera ground point to the sun.
    maths.TVVec3Normalize(sunLight.Position, lightDir)
    ' Keeps the light at least 1/9 above horizontal, so the terrain is still lit from above when
    ' the sun sets.
    If sunLight.Position.y < 0.11111111F Then
      sunLight.Position.y = 0.11111111F
    End If
    ' Negated so the light points from the sun toward the scene.
    maths.TVVec3Scale(sunLight.Position, sunLight.Position, -1.0F)
    sunLight.SetValues(dayFactor)
    sunLight.SetValues(cloudColor.x, cloudColor.y, cloudColor.z)
    sunLight.Apply()
    cloudMesh.SetPosition(camera.GetPosition().x, 0.0F, camera.GetPosition().z)

    ' sunOnScreen here is still the previous call's value, because it is recomputed only at the
    ' end of this method, so the flare test lags one frame.
    sunVisible = sunOnScreen AndAlso Not scene.Collision(camera.GetPosition(), sunPosition, 2)
    Dim rotation As MTV3D65.TV_3DMATRIX = camera.GetRotationMatrix()
    Dim viewDir As New MTV3D65.TV_3DVECTOR(rotation.m31, rotation.m32, rotation.m33)
    Dim facing As Single = maths.TVVec3Dot(viewDir, sunDir)
    ' facing is cubed, so the flare shrinks quickly off axis: at 1280 pixels wide, facing 1 gives
    ' 256 and facing 0.5 gives 32.
    flareSize = screenSize.x / 5.0F * (facing * facing * facing)
    sunOnScreen = maths.Project3DPointTo2D(sunPosition, sunScreenPos.x, sunScreenPos.y, True)
  End Sub

  ''' <summary>
  ''' fpsTotal is the sum of per-frame FPS values over frameCount frames, so the mean is fpsTotal /
  ''' frameCount. Any exception ends the run silently with the totals as they stand.
  ''' </summary>
  Public Sub Render3d()
    fpsTotal = 0
    frameCount = 0
    Try
      Do
        fpsTotal += engine.GetFPS
        frameCount += 1
        ' The reflection is rendered before the main clear, so the water meshes drawn later sample
        ' this frame's mirror image.
        UpdateWater()
        skyDate = skyDate.AddMilliseconds(engine.AccurateTimeElapsed() * 3000.0F)
        Dim camPosXZ As MTV3D65.TV_3DVECTOR = camera.GetPosition()
        ' UpdateSky needs the position without height; the camera itself is not changed.
        camPosXZ.y = 0.0F
        UpdateSky(camPosXZ)
        engine.Clear(False)
        ' Sky, billboards and clouds are drawn first and the 2D flare over them; landscape and
        ' water are drawn after, so they can hide both.
        skyMesh.Render()

        sunBillboard.Render()
        moonBillboard.Render()
        cloudMesh.Render()
        screen2D.Action_Begin2D()
        Dim tint As Integer
        If sunOnScreen AndAlso sunVisible Then
          tint = globals.RGBA(0.325F, 0.31F, 0.28F, 1.0F)
          ' Two additive flare images share one centre; the second is twice the half-size and much
          ' dimmer.
          screen2D.Draw_Texture(globals.GetTex(StringLookup.GetString(-2120330053)), sunScreenPos.x - flareSize, sunScreenPos.y - flareSize, sunScreenPos.x + flareSize, sunScreenPos.y + flareSize, tint, tint, tint, tint)
          tint = globals.RGBA(0.05F, 0.05F, 0.05F, 1.0F)
          screen2D.Draw_Texture(globals.GetTex(StringLookup.GetString(-2120330088)), sunScreenPos.x - flareSize * 2.0F, sunScreenPos.y - flareSize * 2.0F, sunScreenPos.x + flareSize * 2.0F, sunScreenPos.y + flareSize * 2.0F, tint, tint, tint, tint)
        End If
        screen2D.Action_End2D()

        landscape.Render()
        waterMesh.Render()
        waterSouth.Render()
        waterNorth.Render()
        waterWest.Render()
        waterEast.Render()
        screenText.Action_BeginText()
        screenText.TextureFont_DrawText(CStr(Me.Width) & StringLookup.GetString(-2120331158) & CStr(Me.Height) & StringLookup.GetString(-2120328974) & CStr(antiAlias) & StringLookup.GetString(-2120328984) & NativeMethods.StatusText & gpushader, 85.0F, 9.0F, globals.RGBA(235.0F, 235.0F, 235.0F, 1.0F), fontId)
        screenText.Action_EndText()

        ' The camera moves forward in z by half the elapsed time each frame while looking at a
        ' point 1000 units into the terrain from its origin.
        camera.SetPosition(camera.GetPosition.x, camera.GetPosition.y, camera.GetPosition.z + engine.AccurateTimeElapsed / 2)
        camera.SetLookAt(landscape.GetPosition.x + 1000.0F, landscape.GetPosition.y + 255, landscape.GetPosition.z + 1000.0F)

        engine.RenderToScreen()
      Loop Until BenchmarkRunner.TestCompleted
    Catch
    End Try
  End Sub

#Region "Unset3D"
  ''' <summary>
  ''' Release all objects, including meshes, textures, vertice buffers, etc..
  ''' </summary>
  Sub unset3d()
    Try
      ' Errors during release are swallowed, and engine stays set if ReleaseAll throws.
      engine.ReleaseAll()
      engine = Nothing
    Catch
    End Try
  End Sub

  Private Sub myShown(ByVal sender As Object, ByVal e As System.EventArgs)
    ' Pairs with myClosing; the two are attached in Graphics3d.
    Cursor.Hide()
  End Sub

  Private Sub myClosing(ByVal sender As Object, ByVal e As System.EventArgs)
    Cursor.Show()
  End Sub
#End Region
End Class
