' Stand-in for the host's geometry library DSCGEOMCOMLib: points, vectors, coordinate systems,
' matrices and planes, with real math. Every getter and setter of a point, vector or CS copies.
Namespace DSCGEOMCOMLib

    Public Class Point3d
        Public x, y, z As Double

        Public Sub setFrom(ByVal p As Point3d)
            x = p.x : y = p.y : z = p.z
        End Sub

        ''' <summary>Moves this point by v, in place.</summary>
        Public Sub Add(ByVal v As Vector3d)
            x += v.x : y += v.y : z += v.z
        End Sub

        ''' <summary>The vector from p to this point.</summary>
        Public Function Subtract(ByVal p As Point3d) As Vector3d
            Return Vector3d.Make(x - p.x, y - p.y, z - p.z)
        End Function

        ''' <summary>Projects this point onto the plane along its normal, in place.</summary>
        Public Sub orthoProject(ByVal pl As plane)
            Dim n As Vector3d = pl.Normal
            Dim d As Double = Subtract(pl.Point).Dot(n) / n.Dot(n)
            x -= d * n.x : y -= d * n.y : z -= d * n.z
        End Sub

        Friend Function Copy() As Point3d
            Dim p As New Point3dClass
            p.setFrom(Me)
            Return p
        End Function

        Public Overrides Function ToString() As String
            Return String.Format(Globalization.CultureInfo.InvariantCulture, "({0:0.###},{1:0.###},{2:0.###})", x, y, z)
        End Function
    End Class

    Public Class Point3dClass
        Inherits Point3d
    End Class

    Public Class Vector3d
        Public x, y, z As Double

        Friend Shared Function Make(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Vector3d
            Dim v As New Vector3dClass
            v.x = x : v.y = y : v.z = z
            Return v
        End Function

        Friend Function Copy() As Vector3d
            Return Make(x, y, z)
        End Function

        Public Sub setFrom(ByVal v As Vector3d)
            x = v.x : y = v.y : z = v.z
        End Sub

        Public Function Length() As Double
            Return Math.Sqrt(Dot(Me))
        End Function

        Public Sub Normalize()
            Dim l As Double = Length()
            If l > 0 Then Multiply(1.0 / l)
        End Sub

        Public Sub Multiply(ByVal f As Double)
            x *= f : y *= f : z *= f
        End Sub

        ''' <summary>The sum of this vector and v, as a new vector.</summary>
        Public Function Add(ByVal v As Vector3d) As Vector3d
            Return Make(x + v.x, y + v.y, z + v.z)
        End Function

        Public Function CrossProduct(ByVal v As Vector3d) As Vector3d
            Return Make(y * v.z - z * v.y, z * v.x - x * v.z, x * v.y - y * v.x)
        End Function

        Friend Function Dot(ByVal v As Vector3d) As Double
            Return x * v.x + y * v.y + z * v.z
        End Function

        ''' <summary>Turns this vector by the matrix, in place; a vector takes no translation.</summary>
        Public Sub TransformBy(ByVal m As Matrix3d)
            Dim r As Vector3d = m.Apply(Me, 0)
            setFrom(r)
        End Sub
    End Class

    Public Class Vector3dClass
        Inherits Vector3d
    End Class

    ''' <summary>
    ''' An affine transformation: columns 0 to 2 turn, column 3 translates.
    ''' </summary>
    Public Class Matrix3d
        Friend m(2, 3) As Double

        ''' <summary>The matrix times (v, w): w = 1 for a point, 0 for a vector.</summary>
        Friend Function Apply(ByVal v As Vector3d, ByVal w As Double) As Vector3d
            Dim r(2) As Double
            For i As Integer = 0 To 2
                r(i) = m(i, 0) * v.x + m(i, 1) * v.y + m(i, 2) * v.z + m(i, 3) * w
            Next
            Return Vector3d.Make(r(0), r(1), r(2))
        End Function

        Public Function Inverse() As Matrix3d
            Dim inv As New Matrix3d
            Dim det As Double = 0
            For i As Integer = 0 To 2
                det += m(0, i) * (m(1, (i + 1) Mod 3) * m(2, (i + 2) Mod 3) - m(1, (i + 2) Mod 3) * m(2, (i + 1) Mod 3))
            Next
            ' The inverse turn is the transposed cofactor matrix over the determinant.
            For i As Integer = 0 To 2
                For j As Integer = 0 To 2
                    inv.m(j, i) = (m((i + 1) Mod 3, (j + 1) Mod 3) * m((i + 2) Mod 3, (j + 2) Mod 3) - _
                                   m((i + 1) Mod 3, (j + 2) Mod 3) * m((i + 2) Mod 3, (j + 1) Mod 3)) / det
                Next
            Next
            ' The inverse translation takes the origin back: -inverse turn * translation.
            For i As Integer = 0 To 2
                inv.m(i, 3) = -(inv.m(i, 0) * m(0, 3) + inv.m(i, 1) * m(1, 3) + inv.m(i, 2) * m(2, 3))
            Next
            Return inv
        End Function
    End Class

    ''' <summary>
    ''' A coordinate system: an origin and three axes, all in world coordinates.
    ''' </summary>
    Public Class CS3d
        Private m_Origin As Point3d = New Point3dClass
        Private m_X As Vector3d = Vector3d.Make(1, 0, 0)
        Private m_Y As Vector3d = Vector3d.Make(0, 1, 0)
        Private m_Z As Vector3d = Vector3d.Make(0, 0, 1)

        Public Property Origin() As Point3d
            Get
                Return m_Origin.Copy()
            End Get
            Set(ByVal value As Point3d)
                m_Origin.setFrom(value)
            End Set
        End Property

        Public Property XAxis() As Vector3d
            Get
                Return m_X.Copy()
            End Get
            Set(ByVal value As Vector3d)
                m_X.setFrom(value)
            End Set
        End Property

        Public Property YAxis() As Vector3d
            Get
                Return m_Y.Copy()
            End Get
            Set(ByVal value As Vector3d)
                m_Y.setFrom(value)
            End Set
        End Property

        Public Property ZAxis() As Vector3d
            Get
                Return m_Z.Copy()
            End Get
            Set(ByVal value As Vector3d)
                m_Z.setFrom(value)
            End Set
        End Property

        ''' <summary>The matrix that takes local coordinates to world coordinates.</summary>
        Public ReadOnly Property Matrix3d() As Matrix3d
            Get
                Dim mat As New Matrix3d
                Dim cols() As Object = {m_X, m_Y, m_Z, m_Origin}
                For j As Integer = 0 To 3
                    mat.m(0, j) = cols(j).x : mat.m(1, j) = cols(j).y : mat.m(2, j) = cols(j).z
                Next
                Return mat
            End Get
        End Property

        ''' <summary>Moves the origin by v, given in this CS's own axes.</summary>
        Public Sub TranslateCS(ByVal v As Vector3d)
            m_Origin.Add(Matrix3d.Apply(v, 0))
        End Sub

        ''' <summary>Turns Y and Z about this CS's own X axis.</summary>
        Public Sub RotateCSAroundX(ByVal angle As Double)
            Dim c As Double = Math.Cos(angle), s As Double = Math.Sin(angle)
            Dim y As Vector3d = Vector3d.Make(c * m_Y.x + s * m_Z.x, c * m_Y.y + s * m_Z.y, c * m_Y.z + s * m_Z.z)
            m_Z = Vector3d.Make(c * m_Z.x - s * m_Y.x, c * m_Z.y - s * m_Y.y, c * m_Z.z - s * m_Y.z)
            m_Y = y
        End Sub
    End Class

    Public Class CS3dClass
        Inherits CS3d
    End Class

    Public Class plane
        Friend Point As Point3d = New Point3dClass
        Friend Normal As Vector3d = Vector3d.Make(0, 0, 1)

        Public Sub CreateFromPointAndNormal(ByVal p As Point3d, ByVal n As Vector3d)
            Point.setFrom(p)
            Normal.setFrom(n)
        End Sub
    End Class

    Public Class planeClass
        Inherits plane
    End Class

End Namespace
