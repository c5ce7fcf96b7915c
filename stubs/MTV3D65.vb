' Stand-in for the MTV3D65 3D engine and renderer, which these machines lack. It holds only the
' types and members that frmGfx, LightSource and SkyModel call. Drawing and loading calls do
' nothing; GetFPS and AccurateTimeElapsed measure the real frame loop; the vector, matrix, plane
' and projection math computes real results; GetShaderProfile reports no shader model.
Namespace MTV3D65

    Public Enum CONST_TV_COLORKEY
        None = 0
    End Enum
    Public Enum CONST_TV_BILLBOARDTYPE
        None = 0
    End Enum
    Public Enum CONST_TV_BLENDINGMODE
        None = 0
        TV_BLEND_ADD = 2
    End Enum
    Public Enum CONST_TV_LIGHTINGMODE
        TV_LIGHTING_NONE = 0
        TV_LIGHTING_NORMAL = 1
        TV_LIGHTING_MANAGED = 2
    End Enum
    Public Enum CONST_TV_LANDSCAPE_AFFINE
        None = 0
    End Enum
    Public Enum CONST_TV_LANDSCAPE_PRECISION
        None = 0
    End Enum
    Public Enum CONST_TV_DETAILMAP_MODE
        None = 0
    End Enum
    Public Enum CONST_TV_RENDERSURFACEFORMAT
        None = 0
    End Enum
    Public Enum CONST_TV_CULLING
        None = 0
    End Enum

    Public Structure TV_2DVECTOR
        Public x, y As Single
        Public Sub New(ByVal x As Single, ByVal y As Single)
            Me.x = x : Me.y = y
        End Sub
    End Structure

    Public Structure TV_3DVECTOR
        Public x, y, z As Single
        Public Sub New(ByVal x As Single, ByVal y As Single, ByVal z As Single)
            Me.x = x : Me.y = y : Me.z = z
        End Sub
        Public Shared Operator +(ByVal a As TV_3DVECTOR, ByVal b As TV_3DVECTOR) As TV_3DVECTOR
            Return New TV_3DVECTOR(a.x + b.x, a.y + b.y, a.z + b.z)
        End Operator
        Public Shared Operator -(ByVal a As TV_3DVECTOR, ByVal b As TV_3DVECTOR) As TV_3DVECTOR
            Return New TV_3DVECTOR(a.x - b.x, a.y - b.y, a.z - b.z)
        End Operator
    End Structure

    Public Structure TV_4DVECTOR
        Public x, y, z, w As Single
        Public Sub New(ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal w As Single)
            Me.x = x : Me.y = y : Me.z = z : Me.w = w
        End Sub
        Public Shared Operator *(ByVal v As TV_4DVECTOR, ByVal s As Single) As TV_4DVECTOR
            Return New TV_4DVECTOR(v.x * s, v.y * s, v.z * s, v.w * s)
        End Operator
        ''' <summary>The dot product.</summary>
        Public Shared Operator *(ByVal a As TV_4DVECTOR, ByVal b As TV_4DVECTOR) As Single
            Return a.x * b.x + a.y * b.y + a.z * b.z + a.w * b.w
        End Operator
    End Structure

    Public Structure TV_COLOR
        Public r, g, b, a As Single
        Public Sub New(ByVal r As Single, ByVal g As Single, ByVal b As Single, ByVal a As Single)
            Me.r = r : Me.g = g : Me.b = b : Me.a = a
        End Sub
    End Structure

    Public Structure TV_PLANE
        Public Normal As TV_3DVECTOR
        Public Dist As Single
        Public Sub New(ByVal normal As TV_3DVECTOR, ByVal dist As Single)
            Me.Normal = normal : Me.Dist = dist
        End Sub
    End Structure

    Public Structure TV_LIGHT
        Public diffuse, specular As TV_COLOR
        Public direction As TV_3DVECTOR
    End Structure

    ''' <summary>A 4x4 matrix for row vectors: rows 1 to 3 are the axes, row 4 the translation.</summary>
    Public Structure TV_3DMATRIX
        Public m11, m12, m13, m14, m21, m22, m23, m24, m31, m32, m33, m34, m41, m42, m43, m44 As Single

        Friend Function GetValue(ByVal row As Integer, ByVal col As Integer) As Single
            Dim values As Single() = {m11, m12, m13, m14, m21, m22, m23, m24, m31, m32, m33, m34, m41, m42, m43, m44}
            Return values(row * 4 + col)
        End Function

        Friend Shared Function FromValues(ByVal v As Single()) As TV_3DMATRIX
            Dim m As TV_3DMATRIX
            m.m11 = v(0) : m.m12 = v(1) : m.m13 = v(2) : m.m14 = v(3)
            m.m21 = v(4) : m.m22 = v(5) : m.m23 = v(6) : m.m24 = v(7)
            m.m31 = v(8) : m.m32 = v(9) : m.m33 = v(10) : m.m34 = v(11)
            m.m41 = v(12) : m.m42 = v(13) : m.m43 = v(14) : m.m44 = v(15)
            Return m
        End Function

        Friend Shared Function Identity() As TV_3DMATRIX
            Return FromValues(New Single() {1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1})
        End Function

        Public Shared Operator *(ByVal a As TV_3DMATRIX, ByVal b As TV_3DMATRIX) As TV_3DMATRIX
            Dim v(15) As Single
            For row As Integer = 0 To 3
                For col As Integer = 0 To 3
                    For k As Integer = 0 To 3
                        v(row * 4 + col) += a.GetValue(row, k) * b.GetValue(k, col)
                    Next
                Next
            Next
            Return FromValues(v)
        End Operator
    End Structure

    Public Class TVEngine
        ' The size of the window the engine draws into, read by the camera and the projection.
        Friend Shared ScreenWidth As Single = 800, ScreenHeight As Single = 600
        Private Shared ReadOnly clock As Stopwatch = Stopwatch.StartNew()
        Private lastFrame, secondStart As Double
        Private framesThisSecond As Integer
        Private fps, elapsed As Single

        ''' <summary>Starts on a window; drawing does nothing, so the anti-aliasing samples are only accepted.</summary>
        Public Sub Init3DWindowed(ByVal handle As IntPtr, ByVal samples As Integer)
            Dim target As System.Windows.Forms.Control = System.Windows.Forms.Control.FromHandle(handle)
            If target IsNot Nothing Then
                ScreenWidth = target.ClientSize.Width
                ScreenHeight = target.ClientSize.Height
            End If
            lastFrame = clock.Elapsed.TotalMilliseconds
            secondStart = lastFrame
        End Sub

        ''' <summary>
        ''' This stub always returns the empty string, whereas the engine reports the shader profile
        ''' that the device supports.
        ''' </summary>
        Public Function GetShaderProfile() As String
            Return String.Empty
        End Function

        ''' <summary>Frames shown during the last whole second measured.</summary>
        Public Function GetFPS() As Single
            Return fps
        End Function

        ''' <summary>Milliseconds between the last two frames shown.</summary>
        Public Function AccurateTimeElapsed() As Single
            Return elapsed
        End Function

        ''' <summary>
        ''' In this stub only the frame timing counters change and nothing is presented, unlike the
        ''' engine, which shows the rendered frame on screen.
        ''' </summary>
        Public Sub RenderToScreen()
            Dim now As Double = clock.Elapsed.TotalMilliseconds
            elapsed = CSng(now - lastFrame)
            lastFrame = now
            framesThisSecond += 1
            If now - secondStart >= 1000.0 Then
                fps = CSng(framesThisSecond * 1000.0 / (now - secondStart))
                framesThisSecond = 0
                secondStart = now
            End If
        End Sub

        Public Sub SetCamera(ByVal camera As TVCamera)
            TVCamera.Current = camera
        End Sub
        ''' <summary>
        ''' The empty body clears nothing here, unlike the engine, which clears the back buffer or
        ''' only the depth buffer.
        ''' </summary>
        Public Sub Clear(ByVal zBufferOnly As Boolean)
        End Sub
        Public Sub ReleaseAll()
        End Sub
    End Class

    Public Class TVCamera
        Private rotation As TV_3DMATRIX = TV_3DMATRIX.Identity()
        Private position As TV_3DVECTOR
        Private projection As TV_3DMATRIX = TV_3DMATRIX.Identity()

        ''' <summary>A left-handed perspective projection: field of view in degrees, far and near planes.</summary>
        Public Sub SetViewFrustum(ByVal fov As Single, ByVal farPlane As Single, ByVal nearPlane As Single)
            Dim yScale As Single = CSng(1.0 / Math.Tan(fov * Math.PI / 360.0))
            Dim depth As Single = farPlane / (farPlane - nearPlane)
            projection = TV_3DMATRIX.FromValues(New Single() {yScale * TVEngine.ScreenHeight / TVEngine.ScreenWidth, 0, 0, 0, 0, yScale, 0, 0, 0, 0, depth, 1, 0, 0, -nearPlane * depth, 0})
        End Sub

        Public Sub SetPosition(ByVal x As Single, ByVal y As Single, ByVal z As Single)
            position = New TV_3DVECTOR(x, y, z)
        End Sub

        Public Function GetPosition() As TV_3DVECTOR
            Return position
        End Function

        ''' <summary>Turns the camera toward a point, keeping world up as its up.</summary>
        Public Sub SetLookAt(ByVal x As Single, ByVal y As Single, ByVal z As Single)
            Dim forward, right, up As TV_3DVECTOR
            Dim math As New TVMathLibrary
            math.TVVec3Normalize(forward, New TV_3DVECTOR(x, y, z) - position)
            math.TVVec3Normalize(right, TVMathLibrary.Cross(New TV_3DVECTOR(0, 1, 0), forward))
            up = TVMathLibrary.Cross(forward, right)
            rotation = TV_3DMATRIX.FromValues(New Single() {right.x, right.y, right.z, 0, up.x, up.y, up.z, 0, forward.x, forward.y, forward.z, 0, 0, 0, 0, 1})
        End Sub

        Public Function GetRotationMatrix() As TV_3DMATRIX
            Return rotation
        End Function

        Public Function GetMatrix() As TV_3DMATRIX
            Dim m As TV_3DMATRIX = rotation
            m.m41 = position.x : m.m42 = position.y : m.m43 = position.z
            Return m
        End Function

        Public Sub SetMatrix(ByVal m As TV_3DMATRIX)
            position = New TV_3DVECTOR(m.m41, m.m42, m.m43)
            m.m41 = 0 : m.m42 = 0 : m.m43 = 0
            rotation = m
        End Sub

        Public Function GetProjectionMatrix() As TV_3DMATRIX
            Return projection
        End Function

        Public Sub SetCustomProjection(ByVal m As TV_3DMATRIX)
            projection = m
        End Sub

        ''' <summary>The world-to-camera matrix: the inverse of the camera's rotation and position.</summary>
        Friend Function GetViewMatrix() As TV_3DMATRIX
            Dim view As TV_3DMATRIX
            Call New TVMathLibrary().TVMatrixTranspose(view, rotation)
            view.m41 = -(position.x * view.m11 + position.y * view.m21 + position.z * view.m31)
            view.m42 = -(position.x * view.m12 + position.y * view.m22 + position.z * view.m32)
            view.m43 = -(position.x * view.m13 + position.y * view.m23 + position.z * view.m33)
            view.m44 = 1
            Return view
        End Function

        Friend Shared Current As TVCamera
    End Class

    Public Class TVMathLibrary
        Friend Shared Function Cross(ByVal a As TV_3DVECTOR, ByVal b As TV_3DVECTOR) As TV_3DVECTOR
            Return New TV_3DVECTOR(a.y * b.z - a.z * b.y, a.z * b.x - a.x * b.z, a.x * b.y - a.y * b.x)
        End Function

        Public Function TVVec3Dot(ByVal a As TV_3DVECTOR, ByVal b As TV_3DVECTOR) As Single
            Return a.x * b.x + a.y * b.y + a.z * b.z
        End Function

        ''' <summary>A zero-length vector normalizes to zero.</summary>
        Public Sub TVVec3Normalize(ByRef result As TV_3DVECTOR, ByVal v As TV_3DVECTOR)
            Dim length As Single = CSng(Math.Sqrt(TVVec3Dot(v, v)))
            If length = 0 Then result = New TV_3DVECTOR(0, 0, 0) Else result = New TV_3DVECTOR(v.x / length, v.y / length, v.z / length)
        End Sub

        Public Sub TVVec3Scale(ByRef result As TV_3DVECTOR, ByVal v As TV_3DVECTOR, ByVal s As Single)
            result = New TV_3DVECTOR(v.x * s, v.y * s, v.z * s)
        End Sub

        Public Sub TVVec3Subtract(ByRef result As TV_3DVECTOR, ByVal a As TV_3DVECTOR, ByVal b As TV_3DVECTOR)
            result = a - b
        End Sub

        Public Sub TVVec3Lerp(ByRef result As TV_3DVECTOR, ByVal a As TV_3DVECTOR, ByVal b As TV_3DVECTOR, ByVal t As Single)
            result = New TV_3DVECTOR(a.x + (b.x - a.x) * t, a.y + (b.y - a.y) * t, a.z + (b.z - a.z) * t)
        End Sub

        Public Sub TVVec2Add(ByRef result As TV_2DVECTOR, ByVal a As TV_2DVECTOR, ByVal b As TV_2DVECTOR)
            result = New TV_2DVECTOR(a.x + b.x, a.y + b.y)
        End Sub

        ''' <summary>The row vector v times the matrix m.</summary>
        Public Sub TVVec4Transform(ByRef result As TV_4DVECTOR, ByVal v As TV_4DVECTOR, ByVal m As TV_3DMATRIX)
            result = New TV_4DVECTOR(v.x * m.m11 + v.y * m.m21 + v.z * m.m31 + v.w * m.m41,
                                     v.x * m.m12 + v.y * m.m22 + v.z * m.m32 + v.w * m.m42,
                                     v.x * m.m13 + v.y * m.m23 + v.z * m.m33 + v.w * m.m43,
                                     v.x * m.m14 + v.y * m.m24 + v.z * m.m34 + v.w * m.m44)
        End Sub

        Public Sub TVMatrixTranspose(ByRef result As TV_3DMATRIX, ByVal m As TV_3DMATRIX)
            Dim v(15) As Single
            For row As Integer = 0 To 3
                For col As Integer = 0 To 3
                    v(row * 4 + col) = m.GetValue(col, row)
                Next
            Next
            result = TV_3DMATRIX.FromValues(v)
        End Sub

        Public Sub TVPlaneNormalize(ByRef result As TV_PLANE, ByVal plane As TV_PLANE)
            Dim length As Single = CSng(Math.Sqrt(TVVec3Dot(plane.Normal, plane.Normal)))
            If length = 0 Then result = New TV_PLANE() Else result = New TV_PLANE(New TV_3DVECTOR(plane.Normal.x / length, plane.Normal.y / length, plane.Normal.z / length), plane.Dist / length)
        End Sub

        ''' <summary>The plane through three points, its normal along (b - a) x (c - a).</summary>
        Public Sub TVPlaneFromPoints(ByRef result As TV_PLANE, ByVal a As TV_3DVECTOR, ByVal b As TV_3DVECTOR, ByVal c As TV_3DVECTOR)
            Dim normal As TV_3DVECTOR
            TVVec3Normalize(normal, Cross(b - a, c - a))
            result = New TV_PLANE(normal, -TVVec3Dot(normal, a))
        End Sub

        ''' <summary>The matrix that mirrors points across a plane.</summary>
        Public Sub TVMatrixReflect(ByRef result As TV_3DMATRIX, ByVal plane As TV_PLANE)
            Dim p As TV_PLANE
            TVPlaneNormalize(p, plane)
            Dim a As Single = p.Normal.x, b As Single = p.Normal.y, c As Single = p.Normal.z, d As Single = p.Dist
            result = TV_3DMATRIX.FromValues(New Single() {1 - 2 * a * a, -2 * a * b, -2 * a * c, 0,
                                                          -2 * a * b, 1 - 2 * b * b, -2 * b * c, 0,
                                                          -2 * a * c, -2 * b * c, 1 - 2 * c * c, 0,
                                                          -2 * a * d, -2 * b * d, -2 * c * d, 1})
        End Sub

        ''' <summary>The point at a distance from the centre, turned by a horizontal and a vertical angle in degrees.</summary>
        Public Function MoveAroundPoint(ByVal center As TV_3DVECTOR, ByVal distance As Single, ByVal horizontalAngle As Single, ByVal verticalAngle As Single) As TV_3DVECTOR
            Dim h As Double = horizontalAngle * Math.PI / 180.0, v As Double = -verticalAngle * Math.PI / 180.0
            Return New TV_3DVECTOR(CSng(center.x + distance * Math.Cos(v) * Math.Sin(h)), CSng(center.y + distance * Math.Sin(v)), CSng(center.z + distance * Math.Cos(v) * Math.Cos(h)))
        End Function

        ''' <summary>Projects a point through the current camera to screen pixels; False when it is behind the camera or off the screen.</summary>
        Public Function Project3DPointTo2D(ByVal point As TV_3DVECTOR, ByRef x As Single, ByRef y As Single, ByVal checkScreen As Boolean) As Boolean
            If TVCamera.Current Is Nothing Then Return False
            Dim clip As TV_4DVECTOR
            TVVec4Transform(clip, New TV_4DVECTOR(point.x, point.y, point.z, 1), TVCamera.Current.GetViewMatrix() * TVCamera.Current.GetProjectionMatrix())
            If clip.w <= 0 Then Return False
            x = (clip.x / clip.w + 1) / 2 * TVEngine.ScreenWidth
            y = (1 - clip.y / clip.w) / 2 * TVEngine.ScreenHeight
            Return Not checkScreen OrElse (x >= 0 AndAlso x <= TVEngine.ScreenWidth AndAlso y >= 0 AndAlso y <= TVEngine.ScreenHeight)
        End Function
    End Class

    Public Class TVLightEngine
        Private ReadOnly lights As New List(Of TV_LIGHT)

        Public Function CreateLight(ByVal light As TV_LIGHT, ByVal name As String) As Integer
            lights.Add(light)
            Return lights.Count - 1
        End Function

        Public Sub SetLight(ByVal id As Integer, ByVal light As TV_LIGHT)
            lights(id) = light
        End Sub

        ''' <summary>
        ''' The colour is ignored here; the engine sets the scene's global ambient light.
        ''' </summary>
        Public Sub SetGlobalAmbient(ByVal r As Single, ByVal g As Single, ByVal b As Single)
        End Sub
    End Class

    Public Class TVScene
        Public Function CreateShader(ByVal name As String) As TVShader
            Return New TVShader
        End Function
        Public Function CreateMeshBuilder(ByVal name As String) As TVMesh
            Return New TVMesh
        End Function
        Public Function CreateBillboard(ByVal texture As Integer, ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal width As Single, ByVal height As Single, ByVal name As String, ByVal centerHeight As Boolean) As TVMesh
            Return New TVMesh
        End Function
        Public Function CreateLandscape() As TVLandscape
            Return New TVLandscape
        End Function
        Public Function CreateRenderSurface(ByVal width As Integer, ByVal height As Integer, ByVal depth As Boolean, ByVal format As CONST_TV_RENDERSURFACEFORMAT) As TVRenderSurface
            Return New TVRenderSurface
        End Function
        ''' <summary>Nothing is drawn, so nothing stands between two points.</summary>
        Public Function Collision(ByVal fromPoint As TV_3DVECTOR, ByVal toPoint As TV_3DVECTOR, ByVal type As Integer) As Boolean
            ' Always False in this stub, whereas the engine tests the segment against scene
            ' geometry.
            Return False
        End Function
    End Class

    Public Class TVGlobals
        ''' <summary>
        ''' Every name gives 0 here; the engine returns the index of the texture registered under
        ''' that name.
        ''' </summary>
        Public Function GetTex(ByVal name As String) As Integer
            Return 0
        End Function
        Public Function GetMat(ByVal name As String) As Integer
            Return 0
        End Function
        Public Function RGBA(ByVal r As Single, ByVal g As Single, ByVal b As Single, ByVal a As Single) As Integer
            Return System.Drawing.Color.FromArgb(CInt(Math.Min(Math.Max(a, 0), 1) * 255), CInt(Math.Min(Math.Max(r, 0), 1) * 255), CInt(Math.Min(Math.Max(g, 0), 1) * 255), CInt(Math.Min(Math.Max(b, 0), 1) * 255)).ToArgb()
        End Function
    End Class

    Public Class TVAtmosphere
        Public Sub Atmosphere_Render()
        End Sub
        Public Sub Fog_SetColor(ByVal r As Single, ByVal g As Single, ByVal b As Single)
        End Sub
        Public Sub Fog_SetParameters(ByVal fogStart As Single, ByVal fogEnd As Single, ByVal density As Single)
        End Sub
    End Class

    Public Class TVTextureFactory
        ''' <summary>
        ''' No file is read and 0 is returned for every texture, whereas the engine loads the file
        ''' and returns a new texture index.
        ''' </summary>
        Public Function LoadTexture(ByVal file As String, ByVal name As String) As Integer
            Return 0
        End Function
        Public Function LoadCubeTexture(ByVal file As String, ByVal name As String, ByVal size As Integer, ByVal colorKey As CONST_TV_COLORKEY, ByVal mipmaps As Boolean) As Integer
            Return 0
        End Function
        Public Function LoadVolumeTexture(ByVal file As String, ByVal name As String, ByVal colorKey As CONST_TV_COLORKEY, ByVal mipmaps As Boolean) As Integer
            Return 0
        End Function
    End Class

    Public Class TVMaterialFactory
        ''' <summary>
        ''' Every material gets id 0 here, so all Set calls would address the same one; the engine
        ''' creates a distinct material for each call.
        ''' </summary>
        Public Function CreateMaterial(ByVal name As String) As Integer
            Return 0
        End Function
        Public Function CreateMaterialQuick(ByVal r As Single, ByVal g As Single, ByVal b As Single, ByVal a As Single, ByVal name As String) As Integer
            Return 0
        End Function
        Public Sub SetAmbient(ByVal id As Integer, ByVal r As Single, ByVal g As Single, ByVal b As Single, ByVal a As Single)
        End Sub
        Public Sub SetDiffuse(ByVal id As Integer, ByVal r As Single, ByVal g As Single, ByVal b As Single, ByVal a As Single)
        End Sub
        Public Sub SetEmissive(ByVal id As Integer, ByVal r As Single, ByVal g As Single, ByVal b As Single, ByVal a As Single)
        End Sub
        Public Sub SetSpecular(ByVal id As Integer, ByVal r As Single, ByVal g As Single, ByVal b As Single, ByVal a As Single)
        End Sub
        Public Sub SetOpacity(ByVal id As Integer, ByVal opacity As Single)
        End Sub
    End Class

    Public Class TVShader
        Public Sub CreateFromEffectFile(ByVal file As String)
        End Sub
        Public Sub SetEffectParamTexture(ByVal name As String, ByVal texture As Integer)
        End Sub
        Public Sub SetEffectParamFloat(ByVal name As String, ByVal value As Single)
        End Sub
        Public Sub SetEffectParamVector2(ByVal name As String, ByVal value As TV_2DVECTOR)
        End Sub
        Public Sub SetEffectParamVector3(ByVal name As String, ByVal value As TV_3DVECTOR)
        End Sub
    End Class

    Public Class TVRenderSurface
        Public Sub SetNewCamera(ByVal camera As TVCamera)
        End Sub
        ''' <summary>
        ''' Always 0 here; the engine returns the texture that the surface renders into.
        ''' </summary>
        Public Function GetTexture() As Integer
            Return 0
        End Function
        Public Sub StartRender()
        End Sub
        Public Sub EndRender()
        End Sub
    End Class

    Public Class TVMesh
        Public Sub LoadTVM(ByVal file As String, ByVal lighting As Boolean)
        End Sub
        Public Sub AddFloorGrid(ByVal texture As Integer, ByVal x1 As Single, ByVal z1 As Single, ByVal x2 As Single, ByVal z2 As Single, ByVal tilesX As Integer, ByVal tilesZ As Integer, ByVal altitude As Single, ByVal tileU As Single, ByVal tileV As Single)
        End Sub
        ''' <summary>
        ''' A fresh empty mesh is returned without copying anything, unlike the engine, which copies
        ''' the source mesh.
        ''' </summary>
        Public Function Duplicate(ByVal name As String, ByVal copyProperties As Boolean) As TVMesh
            Return New TVMesh
        End Function
        Public Sub SetMeshFormat(ByVal format As Integer)
        End Sub
        Public Sub SetCollisionEnable(ByVal enable As Boolean)
        End Sub
        Public Sub SetScale(ByVal x As Single, ByVal y As Single, ByVal z As Single)
        End Sub
        Public Sub SetPosition(ByVal x As Single, ByVal y As Single, ByVal z As Single)
        End Sub
        Public Sub SetTexture(ByVal texture As Integer)
        End Sub
        Public Sub SetTextureEx(ByVal stage As Integer, ByVal texture As Integer)
        End Sub
        Public Sub SetMaterial(ByVal material As Integer)
        End Sub
        Public Sub SetShader(ByVal shader As TVShader)
        End Sub
        Public Sub SetBillboardType(ByVal type As CONST_TV_BILLBOARDTYPE)
        End Sub
        Public Sub SetBlendingMode(ByVal mode As CONST_TV_BLENDINGMODE)
        End Sub
        Public Sub SetLightingMode(ByVal mode As CONST_TV_LIGHTINGMODE)
        End Sub
        Public Sub SetAlphaTest(ByVal enable As Boolean, ByVal reference As Integer, ByVal write As Boolean)
        End Sub
        Public Sub SetCullMode(ByVal mode As CONST_TV_CULLING)
        End Sub
        Public Sub Render()
        End Sub
    End Class

    Public Class TVLandscape
        Public Sub GenerateTerrain(ByVal file As String, ByVal precision As CONST_TV_LANDSCAPE_PRECISION, ByVal chunksX As Integer, ByVal chunksZ As Integer, ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal smooth As Boolean)
        End Sub
        Public Sub SetAffineLevel(ByVal level As CONST_TV_LANDSCAPE_AFFINE)
        End Sub
        Public Sub SetLightingMode(ByVal mode As CONST_TV_LIGHTINGMODE)
        End Sub
        Public Sub SetMaterial(ByVal material As Integer)
        End Sub
        Public Sub ExpandTexture(ByVal texture As Integer, ByVal x As Integer, ByVal z As Integer, ByVal chunksX As Integer, ByVal chunksZ As Integer, ByVal smooth As Boolean)
        End Sub
        Public Sub SetScale(ByVal x As Single, ByVal y As Single, ByVal z As Single)
        End Sub
        Public Sub SetDetailTexture(ByVal texture As Integer)
        End Sub
        Public Sub SetDetailTextureScale(ByVal u As Single, ByVal v As Single)
        End Sub
        Public Sub SetDetailMode(ByVal mode As CONST_TV_DETAILMAP_MODE)
        End Sub
        Public Sub EnableLOD(ByVal enable As Boolean, ByVal distance As Single, ByVal precision As CONST_TV_LANDSCAPE_PRECISION, ByVal start As Single, ByVal smooth As Boolean)
        End Sub
        Public Sub SetProgressiveLOD(ByVal enable As Boolean)
        End Sub
        ''' <summary>
        ''' Always the origin here, whatever position GenerateTerrain was given; the engine returns
        ''' the landscape's actual position.
        ''' </summary>
        Public Function GetPosition() As TV_3DVECTOR
            Return New TV_3DVECTOR(0, 0, 0)
        End Function
        Public Sub Render()
        End Sub
    End Class

    Public Class TVScreen2DText
        ''' <summary>
        ''' Every font gets id 0 here; the engine creates a font texture and returns its own id.
        ''' </summary>
        Public Function TextureFont_Create(ByVal name As String, ByVal font As String, ByVal size As Integer, ByVal bold As Boolean, ByVal underline As Boolean, ByVal italic As Boolean, ByVal international As Boolean) As Integer
            Return 0
        End Function
        Public Sub Action_BeginText()
        End Sub
        Public Sub TextureFont_DrawText(ByVal text As String, ByVal x As Single, ByVal y As Single, ByVal color As Integer, ByVal font As Integer)
        End Sub
        Public Sub Action_EndText()
        End Sub
    End Class

    Public Class TVScreen2DImmediate
        Public Sub Action_Begin2D()
        End Sub
        Public Sub Draw_Texture(ByVal texture As Integer, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal color1 As Integer, ByVal color2 As Integer, ByVal color3 As Integer, ByVal color4 As Integer)
        End Sub
        Public Sub Action_End2D()
        End Sub
    End Class
End Namespace
