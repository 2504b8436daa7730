' Stand-in for AstSTEELAUTOMATIONLib, the CAD host's object library. The host itself is not
' rebuilt: this plain stand-in keeps what the rule gives each object and prints it, so that the
' rule's own code runs and its results can be read.
Imports ASBaseLibrary
Imports DSCGEOMCOMLib
Imports System.Globalization

Namespace AstSTEELAUTOMATIONLib

    Public Enum eUIErrorCodes
        kUINoError = 0
        kUICancel = 1
    End Enum

    Public Enum eClassType
        kNoClass = 0
        kStraightBeamObject = 1
    End Enum

    Public Enum eProfRefAxis
        kProfTopFlangeOuter = 1
    End Enum

    Public Enum eStructuralMember
        kStructMemberSupporting = 1
    End Enum

    Public Enum eHoleType
        kRoundHole = 0
        kRectangularHole = 1
    End Enum

    Public Enum ePatternArranger
        kRectangularPattern = 1
    End Enum

    Public Enum eBeamEnd
        kNone = 0
    End Enum

    Public Interface IAstObject
    End Interface

    Public Interface IStraightBeam
        Inherits IAstObject
    End Interface

    Public Class AstObjectsArr
        Inherits List(Of Object)
    End Class

    Public Class Role
        Public ReadOnly Name As String
        Private ReadOnly m_Attributes As New Dictionary(Of Integer, Object)

        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public Property Attribute(ByVal index As Integer) As Object
            Get
                Return If(m_Attributes.ContainsKey(index), m_Attributes(index), 0)
            End Get
            Set(ByVal value As Object)
                m_Attributes(index) = value
            End Set
        End Property
    End Class

    Friend Module Format
        Function Num(ByVal d As Double) As String
            Return d.ToString("0.###", CultureInfo.InvariantCulture)
        End Function
    End Module

    ''' <summary>
    ''' A box: Width along its X, Height along its Y and Length along its Z.
    ''' </summary>
    Public Class StructuralBox
        Implements IAstObject
        Private ReadOnly m_CS As CS3d
        Public Length, Width, Height As Double

        Friend Sub New(ByVal cs As CS3d, ByVal length As Double, ByVal width As Double, ByVal height As Double)
            m_CS = New CS3dClass
            m_CS.Origin = cs.Origin : m_CS.XAxis = cs.XAxis : m_CS.YAxis = cs.YAxis : m_CS.ZAxis = cs.ZAxis
            Me.Length = length : Me.Width = width : Me.Height = height
        End Sub

        ''' <summary>
        ''' A corner of the face at box z = 0: 0 = (0,0), 1 = (W,0), 2 = (W,H), 3 = (0,H).
        ''' </summary>
        Public Function GetNumberedVertex(ByVal index As Integer) As Point3d
            Dim local As Vector3d = New Vector3dClass
            local.x = If(index = 1 OrElse index = 2, Width, 0.0)
            local.y = If(index = 2 OrElse index = 3, Height, 0.0)
            Dim p As Point3d = New Point3dClass
            p.Add(m_CS.Matrix3d.Apply(local, 1))
            Return p
        End Function

        Public Overrides Function ToString() As String
            Return String.Format("Box  corner={0} length={1} width={2} depth={3}", GetNumberedVertex(3), Num(Width), Num(Height), Num(Length))
        End Function
    End Class

    Public Class StraightBeam
        Implements IStraightBeam
        Public ReadOnly SectionClass As String
        Public ReadOnly Section As String
        Public ReadOnly Role As Role
        Public ReadOnly StartPoint As Point3d = New Point3dClass
        Public ReadOnly EndPoint As Point3d = New Point3dClass
        Public BeamOffsetX As Double
        Public Material, Coating As String
        Public StructuralMember As eStructuralMember
        Public CrossSectionMirrored As Boolean
        Public RefAxis As eProfRefAxis

        Friend Sub New(ByVal cls As String, ByVal section As String, ByVal role As Role, _
                       ByVal startPt As Point3d, ByVal endPt As Point3d, ByVal cs As CS3d)
            SectionClass = cls : Me.Section = section : Me.Role = role
            StartPoint.setFrom(startPt) : EndPoint.setFrom(endPt)
        End Sub

        Public Sub SetBeamRefAxis(ByVal axis As eProfRefAxis)
            RefAxis = axis
        End Sub

        Public Function CreateHolePattern(ByVal role As Role, ByVal type As eHoleType, ByVal arranger As ePatternArranger, _
                                          ByVal diameter As Double, ByVal beamEnd As eBeamEnd, ByVal cs As CS3d) As Hole
            Return New Hole(Me, role, type, diameter, cs.Origin)
        End Function

        Public Overrides Function ToString() As String
            Return String.Format("Beam  role={0} section={1} start={2} end={3} offsetX={4} mirror={5}", _
                                 Role.Name, Section, StartPoint, EndPoint, Num(BeamOffsetX), If(CrossSectionMirrored, "yes", "no"))
        End Function
    End Class

    Public Class Hole
        Implements IAstObject
        Public ReadOnly Beam As StraightBeam
        Public ReadOnly Role As Role
        Public ReadOnly HoleType As eHoleType
        Public ReadOnly Diameter As Double
        Public ReadOnly Origin As Point3d = New Point3dClass
        Public CountX As Integer = 1, CountY As Integer = 1
        Public SpacingX, SpacingY As Double

        Friend Sub New(ByVal beam As StraightBeam, ByVal role As Role, ByVal type As eHoleType, _
                       ByVal diameter As Double, ByVal origin As Point3d)
            Me.Beam = beam : Me.Role = role : HoleType = type : Me.Diameter = diameter
            Me.Origin.setFrom(origin)
        End Sub

        Public Sub SetRectangularArrangerInfo(ByVal dx As Double, ByVal dy As Double, ByVal nx As Integer, ByVal ny As Integer)
            SpacingX = dx : SpacingY = dy : CountX = nx : CountY = ny
        End Sub

        Public Overrides Function ToString() As String
            Return String.Format("Hole  beam={0} origin={1} dia={2} {3} {4}x{5} at {6},{7}", Beam.Role.Name, Origin, Num(Diameter), _
                                 If(HoleType = eHoleType.kRoundHole, "round", "square"), CountX, CountY, Num(SpacingX), Num(SpacingY))
        End Function
    End Class

    ''' <summary>
    ''' The host's prompts: points are typed on standard input as x,y,z.
    ''' </summary>
    Public Class AstUI
        Public Function AcquirePoint(ByVal useBasePoint As Boolean, ByVal basePoint As Point3d, ByVal rubberBand As Boolean, _
                                     ByVal allowNone As Boolean, ByVal promptId As Integer, ByRef errCode As eUIErrorCodes) As Point3d
            Do
                Console.Write(GeneralHelpers.DatabaseUtilities.GetUPSString(promptId) & ": ")
                Dim line As String = Console.In.ReadLine()
                If line Is Nothing Then
                    errCode = eUIErrorCodes.kUICancel
                    Return Nothing
                End If
                If Console.IsInputRedirected Then Console.WriteLine(line)
                Dim parts() As String = line.Split(","c)
                Dim xyz(2) As Double
                Dim ok As Boolean = (parts.Length = 3)
                For i As Integer = 0 To parts.Length - 1
                    ok = ok AndAlso Double.TryParse(parts(i).Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, xyz(i))
                Next
                If ok Then
                    Dim p As Point3d = New Point3dClass
                    p.x = xyz(0) : p.y = xyz(1) : p.z = xyz(2)
                    errCode = eUIErrorCodes.kUINoError
                    Return p
                End If
                Console.WriteLine("Not a point: type three numbers x,y,z.")
            Loop
        End Function
    End Class

    ''' <summary>
    ''' The pages a rule gives the host's property sheet, with their title ids.
    ''' </summary>
    Public Class RulePageArray
        Public ReadOnly Pages As New List(Of Form)
        Public ReadOnly TitleIds As New List(Of Integer)
    End Class

    Public Class PropertySheetData
    End Class

    ''' <summary>
    ''' The joint: the host's object that holds a rule, its input and created objects, and the
    ''' store of the rule's persistent properties.
    ''' </summary>
    Public Class IJoint
        Private ReadOnly m_Store As New Dictionary(Of String, Object)
        Private m_Rule As ASRuleBase
        Friend ReadOnly Dialogs As New Dialogs
        Public InputObjects As New AstObjectsArr
        Public CreatedObjects As New AstObjectsArr

        ''' <summary>The rule instance that built the joint last.</summary>
        Public Property Rule() As ASRuleBase
            Get
                Return m_Rule
            End Get
            Set(ByVal value As ASRuleBase)
                m_Rule = value
                value.Joint = Me
            End Set
        End Property

        Public Function CreateObjectsArray() As AstObjectsArr
            Return New AstObjectsArr
        End Function

        Public Function GetUCS() As CS3d
            Return New CS3dClass
        End Function

        Public Function CreateStructuralBox(ByVal cs As CS3d, ByVal length As Double, ByVal width As Double, ByVal height As Double) As StructuralBox
            Return New StructuralBox(cs, length, width, height)
        End Function

        Public Function CreateStraightBeam(ByVal cls As String, ByVal section As String, ByVal role As Role, _
                                           ByVal startPt As Point3d, ByVal endPt As Point3d, ByVal cs As CS3d) As StraightBeam
            Return New StraightBeam(cls, section, role, startPt, endPt, cs)
        End Function

        Public Sub DisplayStringMessage(ByVal message As String, Optional ByVal modal As Boolean = False)
            Console.Error.WriteLine(message)
        End Sub

        Public Sub SaveData(ByVal rule As ASRuleBase)
            For Each prop As JointProperty In rule.JointProperties
                If prop.Persistency = ePersistency.Persistent Then m_Store(prop.Name) = prop.Value
            Next
        End Sub

        Public Sub LoadData(ByVal rule As ASRuleBase)
            For Each prop As JointProperty In rule.JointProperties
                If prop.Persistency = ePersistency.Persistent AndAlso m_Store.ContainsKey(prop.Name) Then prop.Load(m_Store(prop.Name))
            Next
        End Sub

        ''' <summary>
        ''' Rebuilds the joint on a new instance of its rule's class, loaded from the store. A rule
        ''' that cancels has shown its message already, and the joint keeps its last build.
        ''' </summary>
        Public Sub UpdateDrivenConstruction()
            Dim fresh As ASRuleBase = CType(Activator.CreateInstance(m_Rule.GetType()), ASRuleBase)
            fresh.Joint = Me
            LoadData(fresh)
            Try
                fresh.CreateObjects()
                m_Rule = fresh
            Catch ex As CancelRuleException
            End Try
        End Sub
    End Class

End Namespace
