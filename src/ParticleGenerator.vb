''' <summary>
''' Generates randomly placed, non-overlapping rod-shaped particles inside a cylinder or box and
''' writes them as simulation input text files. StartGeneration drives a fixed order of steps.
''' GenerateIcosahedron builds a geodesic sphere in p, with edges k and faces v, by repeated
''' four-way splitting. ShuffleAndPositivierePointArray keeps one hemisphere of those directions and
''' shuffles them, and Fill places rods by random sequential insertion using p as the set of allowed
''' directions. ptcwrite then sorts, batches and orients the rods and writes them out, and the
''' arrays p, k, v, kanteTemp, triangleTemp and ptcs carry data between these steps.
''' </summary>
Public Class ParticleGenerator
    Public Structure grainSizeDist
        Dim r As Decimal
        Dim n As Integer
        Dim p As Decimal
    End Structure

    ''' <summary>
    ''' One rod. p1 and p2 are its end points, L apart along dir around the centre pm, and Fill may
    ''' swap them at the end. dir is a unit vector taken from p, q is the orientation quaternion set
    ''' by ptcwrite, and fileNr is the insertion batch used when tInsertInterval is not zero.
    ''' </summary>
    Public Structure particle
        Dim p1 As Numerics.Vector3
        Dim p2 As Numerics.Vector3
        Dim pm As Numerics.Vector3
        Dim dir As Numerics.Vector3
        Dim q As Numerics.Quaternion
        Dim fileNr As Integer
        Dim r As Decimal
    End Structure

    ''' <summary>
    ''' Edge of the sphere mesh. It holds endpoint indices into p, stored smaller first so lookups
    ''' can compare pairs directly. v1id and v2id hold up to two adjacent faces, with -1 for an
    ''' empty slot, and midpointid is the index in p of the edge's projected midpoint during a
    ''' split.
    ''' </summary>
    Private Structure Kante
        Dim p1id As Integer
        Dim p2id As Integer
        Dim v1id As Integer
        Dim v2id As Integer
        Dim midpointid As Integer
    End Structure

    ''' <summary>
    ''' Face given by three indices into the edge array, not into p; its corner points are recovered
    ''' through the edges.
    ''' </summary>
    Private Structure Triangle
        Dim k1id As Integer
        Dim k2id As Integer
        Dim k3id As Integer
    End Structure

    ''' <summary>
    ''' Unit directions. After ShuffleAndPositivierePointArray this holds one point per opposite
    ''' pair, in random order.
    ''' </summary>
    Private p() As Numerics.Vector3
    ''' <summary>
    ''' Edges and faces of the current mesh; both are replaced wholesale by kanteTemp and
    ''' triangleTemp at the end of each split.
    ''' </summary>
    Private k() As Kante
    Private v() As Triangle

    ''' <summary>
    ''' Scratch edge and face lists built by splitTrianglesInFour and createTriangle; they hold
    ''' meaningful data only during a split.
    ''' </summary>
    Private kanteTemp() As Kante
    Private triangleTemp() As Triangle
    ''' <summary>
    ''' Largest direction-try count for one centre and longest run of failed centres seen in Fill,
    ''' reported in the output header.
    ''' </summary>
    Private infoMaxCollisionCountAngle As Integer
    Private infoMaxCollisionCountParticle As Integer
    ''' <summary>
    ''' Placed rods, filled by Fill and then sorted, oriented and transformed in place by ptcwrite.
    ''' </summary>
    Private ptcs() As particle

    ''' <summary>
    ''' 0 samples centres in a cylinder whose radius comes from limit2, 1 in a box; any other value
    ''' puts every centre at the origin.
    ''' </summary>
    Public boundaryType As Integer
    ''' <summary>
    ''' Full width of the volume on input. Fill turns it into the half-range open to centres, and
    ''' ptcwrite converts it back when reporting dimensions.
    ''' </summary>
    Public limit1 As Double
    Public limit2 As Double
    Public limitHeight As Double
    ''' <summary>
    ''' Rod radius; together with L it sets the wall clearance L/2+R and the 2R contact distance in
    ''' Fill.
    ''' </summary>
    Public R As Decimal
    Public L As Decimal
    ''' <summary>
    ''' Fill stops once ptcs holds this many rods; with 1 or less only the first rod is placed.
    ''' </summary>
    Public maxAmountParticles As Integer
    ''' <summary>
    ''' Direction tries allowed per candidate centre, and failed centres allowed in a row before
    ''' Fill stops.
    ''' </summary>
    Public maxCollisionCountAngle As Integer
    Public maxCollisionCountParticle As Integer
    Public folderPath As String
    Public fileName As String
    Public startID As Integer
    Public startBondingID As Integer
    ''' <summary>
    ''' Gaps along each rod: each rod is written as this many plus one spheres joined by this many
    ''' bonds.
    ''' </summary>
    Public nrSpheresInParticle As Integer
    ''' <summary>
    ''' Speed along -Z given to every sphere; with tInsertInterval it also sets the height of each
    ''' insertion band.
    ''' </summary>
    Public normalVelocity As Double
    ''' <summary>
    ''' Angles in radians about world X, Y and Z applied to the whole packing after orientation;
    ''' vMainPositionCorrection is then added to every position.
    ''' </summary>
    Public vMainRotationCorrection As Numerics.Vector3
    Public vMainPositionCorrection As Numerics.Vector3
    ''' <summary>
    ''' Per-rod extra angles in radians: X about the rod axis, Y about rotAxis, and Z about their
    ''' cross product.
    ''' </summary>
    Public vRotationCorrection As Numerics.Vector3
    ''' <summary>
    ''' Zero writes a single keyword file. Otherwise rods are split into height batches, each in its
    ''' own file inserted at tFirstInsertTime plus batch number times this interval.
    ''' </summary>
    Public tInsertInterval As Decimal
    Public tFirstInsertTime As Double
    ''' <summary>
    ''' Angle margin in radians near 0 and π. Below it, ptcwrite switches its reference axis,
    ''' because a cross product of nearly parallel vectors is too short to normalize reliably.
    ''' </summary>
    Public kleineWinkel As Decimal
    ''' <summary>
    ''' Select the bonded-sphere keyword output and the cluster manual-generation output; both can
    ''' be on together.
    ''' </summary>
    Public outPutKeyword As Boolean
    Public outPutManualGen As Boolean

    ''' <summary>
    ''' Runs the pipeline in the only workable order: directions must exist before filtering, Fill
    ''' reads p, and ptcwrite reads ptcs. Fill shrinks limit1 and limit2 each time it runs, so a
    ''' second run on the same instance starts from already-shrunk limits.
    ''' </summary>
    Sub StartGeneration()
        GenerateIcosahedron(icoLevel)
        ShuffleAndPositivierePointArray()
        Fill()
        ptcwrite(folderPath, fileName)
        MsgBox("Generation finished.")
    End Sub

    ''' <summary>
    ''' Number of four-way splits. Directions before filtering number 10·4^n+2, e.g. 12, 42 and 162
    ''' for n = 0, 1 and 2.
    ''' </summary>
    Public icoLevel As Integer

    ''' <summary>
    ''' Builds the 12-vertex icosahedron from the golden ratio and projects it onto the unit sphere.
    ''' It then wires up its 30 edges and 20 faces from fixed tables, fills each edge's face slots,
    ''' and splits level times.
    ''' </summary>
    Sub GenerateIcosahedron(ByVal level As Integer)
        Dim i As Integer
        Dim g As Decimal = (1 + Math.Sqrt(5)) / 2
        ReDim p(11)
        p(0) = New Numerics.Vector3(0, 1, g)
        p(1) = New Numerics.Vector3(0, -1, g)
        p(2) = New Numerics.Vector3(0, -1, -g)
        p(3) = New Numerics.Vector3(0, 1, -g)
        p(4) = New Numerics.Vector3(1, g, 0)
        p(5) = New Numerics.Vector3(-1, g, 0)
        p(6) = New Numerics.Vector3(-1, -g, 0)
        p(7) = New Numerics.Vector3(1, -g, 0)
        p(8) = New Numerics.Vector3(g, 0, 1)
        p(9) = New Numerics.Vector3(-g, 0, 1)
        p(10) = New Numerics.Vector3(-g, 0, -1)
        p(11) = New Numerics.Vector3(g, 0, -1)
        ' Scaling to unit length puts every vertex on the unit sphere; (0,1,g) has length
        ' sqrt(1+g²) ≈ 1.902 before this step.
        For i = 0 To UBound(p)
            p(i) = Numerics.Vector3.Normalize(p(i))
        Next

        ' Edge table with endpoints already in ascending order, the form kanteExistsWithID expects
        ' after a split.
        ReDim k(29)
        k(0).p1id = 0 : k(0).p2id = 8
        k(1).p1id = 4 : k(1).p2id = 8
        k(2).p1id = 0 : k(2).p2id = 4
        k(3).p1id = 2 : k(3).p2id = 7
        k(4).p1id = 6 : k(4).p2id = 7
        k(5).p1id = 2 : k(5).p2id = 6
        k(6).p1id = 0 : k(6).p2id = 5
        k(7).p1id = 5 : k(7).p2id = 9
        k(8).p1id = 0 : k(8).p2id = 9
        k(9).p1id = 2 : k(9).p2id = 3
        k(10).p1id = 3 : k(10).p2id = 11
        k(11).p1id = 2 : k(11).p2id = 11
        k(12).p1id = 7 : k(12).p2id = 11
        k(13).p1id = 8 : k(13).p2id = 11
        k(14).p1id = 7 : k(14).p2id = 8
        k(15).p1id = 3 : k(15).p2id = 10
        k(16).p1id = 5 : k(16).p2id = 10
        k(17).p1id = 3 : k(17).p2id = 5
        k(18).p1id = 0 : k(18).p2id = 1
        k(19).p1id = 1 : k(19).p2id = 8
        k(20).p1id = 6 : k(20).p2id = 9
        k(21).p1id = 9 : k(21).p2id = 10
        k(22).p1id = 6 : k(22).p2id = 10
        k(23).p1id = 3 : k(23).p2id = 4
        k(24).p1id = 4 : k(24).p2id = 5
        k(25).p1id = 1 : k(25).p2id = 9
        k(26).p1id = 1 : k(26).p2id = 6
        k(27).p1id = 4 : k(27).p2id = 11
        k(28).p1id = 1 : k(28).p2id = 7
        k(29).p1id = 2 : k(29).p2id = 10

        ' Each face lists its three edges; e.g. face 0 uses edges 0–8, 4–8 and 0–4, so its corners
        ' are points 0, 4 and 8.
        ReDim v(19)
        v(0).k1id = 0 : v(0).k2id = 1 : v(0).k3id = 2
        v(1).k1id = 3 : v(1).k2id = 4 : v(1).k3id = 5
        v(2).k1id = 6 : v(2).k2id = 7 : v(2).k3id = 8
        v(3).k1id = 9 : v(3).k2id = 10 : v(3).k3id = 11
        v(4).k1id = 12 : v(4).k2id = 13 : v(4).k3id = 14
        v(5).k1id = 15 : v(5).k2id = 16 : v(5).k3id = 17

        v(6).k1id = 0 : v(6).k2id = 18 : v(6).k3id = 19
        v(7).k1id = 20 : v(7).k2id = 21 : v(7).k3id = 22
        v(8).k1id = 17 : v(8).k2id = 23 : v(8).k3id = 24
        v(9).k1id = 20 : v(9).k2id = 25 : v(9).k3id = 26
        v(10).k1id = 10 : v(10).k2id = 23 : v(10).k3id = 27
        v(11).k1id = 4 : v(11).k2id = 26 : v(11).k3id = 28
        v(12).k1id = 1 : v(12).k2id = 13 : v(12).k3id = 27
        v(13).k1id = 9 : v(13).k2id = 15 : v(13).k3id = 29
        v(14).k1id = 14 : v(14).k2id = 19 : v(14).k3id = 28
        v(15).k1id = 7 : v(15).k2id = 16 : v(15).k3id = 21
        v(16).k1id = 8 : v(16).k2id = 18 : v(16).k3id = 25
        v(17).k1id = 3 : v(17).k2id = 11 : v(17).k3id = 12
        v(18).k1id = 2 : v(18).k2id = 6 : v(18).k3id = 24
        v(19).k1id = 5 : v(19).k2id = 22 : v(19).k3id = 29

        ' -1 marks an empty face slot, so the next loop can tell the first neighbouring face from
        ' the second.
        For i = 0 To UBound(k)
            k(i).v1id = -1 : k(i).v2id = -1
        Next

        ' Each face records itself on its three edges, the first face to arrive in v1id and the
        ' next in v2id.
        For i = 0 To UBound(v)
            If k(v(i).k1id).v1id = -1 Then
                k(v(i).k1id).v1id = i
            Else
                k(v(i).k1id).v2id = i
            End If
            If k(v(i).k2id).v1id = -1 Then
                k(v(i).k2id).v1id = i
            Else
                k(v(i).k2id).v2id = i
            End If
            If k(v(i).k3id).v1id = -1 Then
                k(v(i).k3id).v1id = i
            Else
                k(v(i).k3id).v2id = i
            End If
        Next

        ' Each pass quadruples the face count: 20, 80, 320 and so on.
        For i = 0 To level - 1
            splitTrianglesInFour()
        Next
    End Sub

    ''' <summary>
    ''' Splits every face into four: a centre triangle on the three edge midpoints plus one triangle
    ''' at each corner. New midpoints go to the end of p, and new edges and faces are built in
    ''' kanteTemp and triangleTemp before replacing k and v. Corner triangles share edges with
    ''' neighbouring faces, so createTriangle looks each edge up before adding it.
    ''' </summary>
    Private Sub splitTrianglesInFour()
        Dim i As Integer
        Dim p2id As Integer
        Dim p3id As Integer
        Dim p4id As Integer

        ' Grows p by one slot per edge; with 12 points and 30 edges the upper bound goes from 11
        ' to 41.
        ReDim Preserve p(UBound(p) + UBound(k) + 1)

        For i = 0 To UBound(k)
            ' Maps edge i to slot oldUBound+1+i; in the first split, edge 0 gets point 12 and edge
            ' 29 gets point 41.
            k(i).midpointid = UBound(p) - UBound(k) + i
            ' Normalizing the sum of two unit vectors gives the direction halfway along their arc,
            ' which keeps each new point on the unit sphere.
            p(k(i).midpointid) = Numerics.Vector3.Normalize(Numerics.Vector3.Add(p(k(i).p1id), p(k(i).p2id)))
        Next

        ReDim kanteTemp(0)
        ReDim triangleTemp(0)

        For i = 0 To UBound(v)
            ' kanteTemp and triangleTemp each start with one slot. The first face reuses those
            ' slots, and later faces append.
            If UBound(kanteTemp) = 0 Then
                ReDim kanteTemp(3 - 1)
            Else
                ReDim Preserve kanteTemp(UBound(kanteTemp) + 3)
                ReDim Preserve triangleTemp(UBound(triangleTemp) + 1)
            End If
            ' The centre triangle joins this face's three midpoints. Its index in triangleTemp
            ' equals the face index i, so centre triangles fill the first UBound(v)+1 slots.
            kanteTemp(UBound(kanteTemp) - 2).p1id = k(v(i).k1id).midpointid
            kanteTemp(UBound(kanteTemp) - 2).p2id = k(v(i).k2id).midpointid
            kanteTemp(UBound(kanteTemp) - 1).p1id = k(v(i).k2id).midpointid
            kanteTemp(UBound(kanteTemp) - 1).p2id = k(v(i).k3id).midpointid
            kanteTemp(UBound(kanteTemp) - 0).p1id = k(v(i).k3id).midpointid
            kanteTemp(UBound(kanteTemp) - 0).p2id = k(v(i).k1id).midpointid

            ' Ascending endpoints let kanteExistsWithID find these edges again when the corner
            ' triangles reuse them.
            sortKantenPoint(UBound(kanteTemp) - 2)
            sortKantenPoint(UBound(kanteTemp) - 1)
            sortKantenPoint(UBound(kanteTemp) - 0)

            triangleTemp(UBound(triangleTemp)).k1id = UBound(kanteTemp) - 2
            triangleTemp(UBound(triangleTemp)).k2id = UBound(kanteTemp) - 1
            triangleTemp(UBound(triangleTemp)).k3id = UBound(kanteTemp) - 0

            ' Each centre edge gets the centre triangle as its first face; the corner triangle on
            ' the same two midpoints fills v2id through createTriangle.
            kanteTemp(UBound(kanteTemp) - 2).v1id = UBound(triangleTemp)
            kanteTemp(UBound(kanteTemp) - 1).v1id = UBound(triangleTemp)
            kanteTemp(UBound(kanteTemp) - 0).v1id = UBound(triangleTemp)
            kanteTemp(UBound(kanteTemp) - 2).v2id = -1
            kanteTemp(UBound(kanteTemp) - 1).v2id = -1
            kanteTemp(UBound(kanteTemp) - 0).v2id = -1
        Next

        ' Recovers the face's corners: p2id and p3id are the ends of edge k1, and p4id is
        ' whichever end of k2 or k3 is neither of them.
        For i = 0 To UBound(v)
            p2id = k(v(i).k1id).p1id
            p3id = k(v(i).k1id).p2id
            p4id = k(v(i).k2id).p1id
            If p4id = p2id Or p4id = p3id Then p4id = k(v(i).k2id).p2id
            If p4id = p2id Or p4id = p3id Then p4id = k(v(i).k3id).p1id
            If p4id = p2id Or p4id = p3id Then p4id = k(v(i).k3id).p2id

            ' Three corner triangles per face are appended after all the centre triangles.
            ReDim Preserve triangleTemp(UBound(triangleTemp) + 3)

            ' If p2id lies on edge k2, its corner triangle uses the midpoints of k1 and k2, p3id
            ' takes k1 and k3, and p4id, which is off k1, takes k2 and k3. Otherwise p2id lies on
            ' k3, and the roles of k2 and k3 swap for p2id and p3id.
            If p2id = k(v(i).k2id).p1id Or p2id = k(v(i).k2id).p2id Then
                createTriangle(UBound(triangleTemp) - 2, p2id, k(v(i).k1id).midpointid, k(v(i).k2id).midpointid)
                createTriangle(UBound(triangleTemp) - 1, p3id, k(v(i).k1id).midpointid, k(v(i).k3id).midpointid)
                createTriangle(UBound(triangleTemp) - 0, p4id, k(v(i).k2id).midpointid, k(v(i).k3id).midpointid)
            ElseIf p2id = k(v(i).k3id).p1id Or p2id = k(v(i).k3id).p2id Then
                createTriangle(UBound(triangleTemp) - 2, p2id, k(v(i).k1id).midpointid, k(v(i).k3id).midpointid)
                createTriangle(UBound(triangleTemp) - 1, p3id, k(v(i).k1id).midpointid, k(v(i).k2id).midpointid)
                createTriangle(UBound(triangleTemp) - 0, p4id, k(v(i).k2id).midpointid, k(v(i).k3id).midpointid)
            End If
        Next

        ' After the first split there are 20 centre plus 60 corner faces, 80 in all. Edges number
        ' 60 half edges plus 60 inner edges, 120 in all.
        ReDim v(UBound(triangleTemp))

        For i = 0 To UBound(triangleTemp)
            v(i) = triangleTemp(i)
        Next

        ReDim k(UBound(kanteTemp))

        For i = 0 To UBound(kanteTemp)
            k(i) = kanteTemp(i)
        Next
    End Sub

    ''' <summary>
    ''' Fills face slot vid with the edges p1–p2, p2–p3 and p1–p3. It appends any edge not yet in
    ''' kanteTemp and records vid as that edge's first or second face. A half edge is created by the
    ''' corner triangle of the first face to reach it and found again by the neighbouring face's
    ''' corner triangle, so it ends up with two faces.
    ''' </summary>
    Private Sub createTriangle(ByVal vid As Integer, ByVal p1id As Integer, ByVal p2id As Integer, ByVal p3id As Integer)
        Dim kid As Integer

        kid = kanteExistsWithID(p1id, p2id)

        ' A new edge starts with both face slots empty, so the check below fills v1id first.
        If kid = -1 Then
            ReDim Preserve kanteTemp(UBound(kanteTemp) + 1)
            kid = UBound(kanteTemp)
            kanteTemp(kid).p1id = p1id
            kanteTemp(kid).p2id = p2id
            sortKantenPoint(kid)
            kanteTemp(kid).v1id = -1
            kanteTemp(kid).v2id = -1
        End If
        triangleTemp(vid).k1id = kid

        If kanteTemp(kid).v1id = -1 Then
            kanteTemp(kid).v1id = vid
        Else
            kanteTemp(kid).v2id = vid
        End If

        kid = kanteExistsWithID(p2id, p3id)

        If kid = -1 Then
            ReDim Preserve kanteTemp(UBound(kanteTemp) + 1)
            kid = UBound(kanteTemp)
            kanteTemp(kid).p1id = p2id
            kanteTemp(kid).p2id = p3id
            sortKantenPoint(kid)
            kanteTemp(kid).v1id = -1
            kanteTemp(kid).v2id = -1
        End If
        triangleTemp(vid).k2id = kid

        If kanteTemp(kid).v1id = -1 Then
            kanteTemp(kid).v1id = vid
        Else
            kanteTemp(kid).v2id = vid
        End If

        kid = kanteExistsWithID(p1id, p3id)

        If kid = -1 Then
            ReDim Preserve kanteTemp(UBound(kanteTemp) + 1)
            kid = UBound(kanteTemp)
            kanteTemp(kid).p1id = p1id
            kanteTemp(kid).p2id = p3id
            sortKantenPoint(kid)
            kanteTemp(kid).v1id = -1
            kanteTemp(kid).v2id = -1
        End If
        triangleTemp(vid).k3id = kid

        If kanteTemp(kid).v1id = -1 Then
            kanteTemp(kid).v1id = vid
        Else
            kanteTemp(kid).v2id = vid
        End If
    End Sub

    ''' <summary>
    ''' Linear search for an edge with these two endpoints in either order, returning its index in
    ''' kanteTemp or -1. The arguments are swapped into ascending order to match the sorted storage,
    ''' and each lookup costs time proportional to the edges built so far.
    ''' </summary>
    Private Function kanteExistsWithID(ByVal p1id As Integer, ByVal p2id As Integer) As Integer
        Dim i As Integer
        Dim kid As Integer
        Dim temp As Integer

        If p1id > p2id Then
            temp = p2id
            p2id = p1id
            p1id = temp
        End If

        kid = -1

        For i = 0 To UBound(kanteTemp)
            If kanteTemp(i).p1id = p1id And kanteTemp(i).p2id = p2id Then
                kid = i
                Exit For
            End If
        Next

        kanteExistsWithID = kid
    End Function

    ''' <summary>
    ''' Keeps the smaller point index in p1id, the form kanteExistsWithID compares against.
    ''' </summary>
    Private Sub sortKantenPoint(ByVal kid As Integer)
        Dim temp As Integer

        If kanteTemp(kid).p1id > kanteTemp(kid).p2id Then
            temp = kanteTemp(kid).p2id
            kanteTemp(kid).p2id = kanteTemp(kid).p1id
            kanteTemp(kid).p1id = temp
        End If
    End Sub

    ''' <summary>
    ''' Formats a number with a dot as the decimal mark even where the current culture writes a
    ''' comma, so 1,5 becomes 1.5. Single and Double arguments are converted to Decimal on the way
    ''' in.
    ''' </summary>
    Function c2p(ByVal d As Decimal) As String
        c2p = Replace(d.ToString(), ",", ".")
    End Function

    ''' <summary>
    ''' Drops every point in the lower half by Z, then by Y, then by X, and shuffles the rest, so
    ''' Fill draws from the kept directions only. At level 0 this keeps points 0, 1, 4, 5, 8 and 9,
    ''' six of twelve.
    ''' </summary>
    Sub ShuffleAndPositivierePointArray()
        Dim i As Integer
        Dim temp(0) As Numerics.Vector3
        Dim rndId As Integer
        Dim tempVector3 As Numerics.Vector3

        For i = 0 To UBound(p)
            ' And binds tighter than Or, so this reads: Z<0; or Z=0 and Y<0; or Z, Y both 0 and
            ' X<0. The empty Then branch drops those points.
            If (p(i).Z < 0 Or p(i).Z = 0 And p(i).Y < 0 Or p(i).Z = 0 And p(i).Y = 0 And p(i).X < 0) Then
            Else
                ' temp always ends one slot longer than the number of kept points, and ReDim
                ' p(UBound(temp) - 1) cuts that slot off.
                temp(UBound(temp)) = p(i)
                ReDim Preserve temp(UBound(temp) + 1)
            End If
        Next
        ReDim p(UBound(temp) - 1)
        For i = 0 To UBound(p)
            p(i) = temp(i)
        Next
        Randomize()
        For i = 0 To UBound(p)
            ' Picks an index from 0 to UBound(p); Rnd returns values in [0,1), so Int never
            ' reaches the count.
            rndId = CInt(Int((UBound(p) - LBound(p) + 1) * Rnd() + LBound(p)))
            tempVector3 = p(i)
            p(i) = p(rndId)
            p(rndId) = tempVector3
        Next
    End Sub

    ''' <summary>
    ''' Random sequential insertion: draw a centre, collect the rods near enough to matter, then try
    ''' directions of p cyclically from a random start until one clears every neighbour by more than
    ''' 2R. Placing a rod resets the failure streak. A centre that exhausts all directions or
    ''' maxCollisionCountAngle tries counts as a failure, and the run stops at maxAmountParticles
    ''' rods or after more than maxCollisionCountParticle failures in a row.
    ''' </summary>
    Sub Fill()
        Dim ptc As particle
        Dim collisionCountParticle As Integer
        infoMaxCollisionCountAngle = 0
        infoMaxCollisionCountParticle = 0
        ' Turns full widths into the half-range open to centres, keeping rod ends plus radius
        ' inside; width 100 with L=20 and R=2 gives 50-12 = 38. The public fields change, and
        ' ptcwrite recovers the widths with (limit+(L/2+R))*2.
        limit1 = limit1 / 2 - (L / 2 + R)
        limit2 = limit2 / 2 - (L / 2 + R)

        ReDim ptcs(0)
        Randomize()
        Dim iStart = CInt(RndInt(0, UBound(p)))

        ' The first rod is placed without any overlap test.
        ptcs(0).dir = p(iStart)
        ptcs(0).pm = randomXYZinBoundary()

        ptcs(0).p1 = ptcs(0).pm + (L / 2) * p(iStart)
        ptcs(0).p2 = ptcs(0).pm + (-L / 2) * p(iStart)

        ' A centre more than L/2+2R from a rod's axis segment cannot bring the candidate within
        ' 2R, since the candidate's axis reaches only L/2 from its centre. maxDistance bounds the
        ' distance to both ends of any centre that projects onto the segment within that reach;
        ' with L=20 and R=2 the values are 14 and about 24.4.
        Dim minDistance As Decimal = L / 2 + 2 * R
        Dim maxDistance As Decimal = Math.Sqrt(L * L + minDistance * minDistance)
        If UBound(ptcs) + 1 >= maxAmountParticles Then GoTo EndGeneration

' Each pass draws a fresh centre, and the arrays declared below are re-created on every pass.
NewParticleChoice:
        ptc.pm = randomXYZinBoundary()
        Dim neighbourPtcsToCheckAgainst(0) As Integer
        ' -1 in slot 0 means no neighbours; while filling, the array always carries one unused
        ' trailing slot.
        neighbourPtcsToCheckAgainst(0) = -1

        For i = 0 To UBound(ptcs)
            If Numerics.Vector3.Distance(ptc.pm, ptcs(i).p1) <= minDistance Or Numerics.Vector3.Distance(ptc.pm, ptcs(i).p2) <= minDistance Then
                neighbourPtcsToCheckAgainst(UBound(neighbourPtcsToCheckAgainst)) = i
                ReDim Preserve neighbourPtcsToCheckAgainst(UBound(neighbourPtcsToCheckAgainst) + 1)
            ElseIf Numerics.Vector3.Distance(ptc.pm, ptcs(i).p1) <= maxDistance And Numerics.Vector3.Distance(ptc.pm, ptcs(i).p2) <= maxDistance And DistanceV3Point(ptcs(i).p1, ptcs(i).p2, ptc.pm) <= minDistance Then
                neighbourPtcsToCheckAgainst(UBound(neighbourPtcsToCheckAgainst)) = i
                ReDim Preserve neighbourPtcsToCheckAgainst(UBound(neighbourPtcsToCheckAgainst) + 1)
            End If
        Next

        ' No nearby rods: the centre is accepted with a random direction and no further test.
        If neighbourPtcsToCheckAgainst(0) = -1 Then
            iStart = RndInt(0, UBound(p))
            ReDim Preserve ptcs(UBound(ptcs) + 1)
            ptcs(UBound(ptcs)).dir = p(iStart)
            ptcs(UBound(ptcs)).pm = ptc.pm

            ptcs(UBound(ptcs)).p1 = ptcs(UBound(ptcs)).pm + (L / 2) * p(iStart)
            ptcs(UBound(ptcs)).p2 = ptcs(UBound(ptcs)).pm + (-L / 2) * p(iStart)

            collisionCountParticle = 0
            If UBound(ptcs) + 1 >= maxAmountParticles Then GoTo EndGeneration
        Else
            ' Drops the unused trailing slot so the test loop sees only real neighbours.
            ReDim Preserve neighbourPtcsToCheckAgainst(UBound(neighbourPtcsToCheckAgainst) - 1)
            iStart = RndInt(0, UBound(p))
            Dim iEnde As Integer
            ' The search walks cyclically through p from iStart. iEnde is the index just before
            ' iStart, and the loop stops once it has been tried.
            If iStart <> 0 Then
                iEnde = iStart - 1
            Else
                iEnde = UBound(p)
            End If

            ' Counts direction tries for this centre; the declaration runs again on each pass and
            ' restarts the count at 0.
            Dim collisionCountAngle As Integer = 0
            Do
                ptc.dir = p(iStart)
                ptc.p1 = ptc.pm + (L / 2) * p(iStart)
                ptc.p2 = ptc.pm + (-L / 2) * p(iStart)
                For j = 0 To UBound(neighbourPtcsToCheckAgainst)
                    Dim nPimid As Numerics.Vector3 = ptcs(neighbourPtcsToCheckAgainst(j)).pm
                    Dim nPidir As Numerics.Vector3 = ptcs(neighbourPtcsToCheckAgainst(j)).dir

                    ' For non-parallel axes, the distance between the two infinite lines is the
                    ' centre offset projected onto their common normal. For parallel axes it is
                    ' the offset's part perpendicular to dir, taken from the cross product with
                    ' the unit dir. Both treat rods as unbounded lines, so a direction can be
                    ' rejected where the finite rods would miss.
                    Dim nrml = Numerics.Vector3.Cross(ptc.dir, nPidir)

                    Dim Dist As Decimal
                    If Not nrml = Numerics.Vector3.Zero Then
                        Dist = Math.Abs(Numerics.Vector3.Dot(Numerics.Vector3.Normalize(nrml), Numerics.Vector3.Subtract(ptc.pm, nPimid)))
                    Else
                        Dist = Numerics.Vector3.Cross(ptc.dir, Numerics.Vector3.Subtract(ptc.pm, nPimid)).Length
                    End If

                    ' Axes within 2R of each other mean two cylinders of radius R would intersect.
                    If Dist <= 2 * R Then
                        GoTo Collision
                    End If
                Next

                ' Every neighbour cleared: store the candidate and reset the failure streak.
                ReDim Preserve ptcs(UBound(ptcs) + 1)
                ptcs(UBound(ptcs)) = ptc
                collisionCountParticle = 0
                If UBound(ptcs) + 1 < maxAmountParticles Then
                    GoTo NewParticleChoice
                End If
                GoTo EndGeneration

' Each rejected direction arrives here from the neighbour loop.
Collision:
                collisionCountAngle += 1
                If collisionCountAngle > infoMaxCollisionCountAngle Then infoMaxCollisionCountAngle = collisionCountAngle
                ' Too many tries for this centre: count a failed centre, then draw a new one or
                ' stop.
                If collisionCountAngle > maxCollisionCountAngle Then
                    collisionCountParticle += 1
                    If collisionCountParticle > infoMaxCollisionCountParticle Then infoMaxCollisionCountParticle = collisionCountParticle
                    If collisionCountParticle <= maxCollisionCountParticle Then
                        GoTo NewParticleChoice
                    End If
                    GoTo EndGeneration
                End If
                ' iEnde closes the cycle, so reaching it after a rejection means every direction
                ' failed. At level 1 there are 21 directions, so starting at 5 the tries run 5 to
                ' 20, then 0 to 4.
                If iStart = iEnde Then Exit Do
                If iStart <> UBound(p) Then
                    iStart += 1
                Else
                    iStart = 0
                End If
            Loop

            ' Every direction failed for this centre: the same failure counting as above.
            collisionCountParticle += 1
            If collisionCountParticle > infoMaxCollisionCountParticle Then infoMaxCollisionCountParticle = collisionCountParticle
            If collisionCountParticle > maxCollisionCountParticle Then GoTo EndGeneration
        End If
        GoTo NewParticleChoice

' Randomly swaps each rod's ends, so the end the sphere chain starts from is random; pm and dir
' stay as they were.
EndGeneration:
        For i = 0 To UBound(ptcs)
            If Int(2 * Rnd()) = 1 Then
                Dim tempP As Numerics.Vector3 = ptcs(i).p1
                ptcs(i).p1 = ptcs(i).p2
                ptcs(i).p2 = tempP
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uniform value in [lowerbound, upperbound); the result is untyped and converted by the
    ''' caller.
    ''' </summary>
    Private Function RndDouble(ByVal lowerbound As Decimal, ByVal upperbound As Decimal)
        RndDouble = Rnd() * (upperbound - lowerbound) + lowerbound
    End Function
    ''' <summary>
    ''' Uniform integer from lowerbound to upperbound inclusive; e.g. 0 and 20 give Int(21·Rnd()), a
    ''' value from 0 to 20.
    ''' </summary>
    Private Function RndInt(ByVal lowerbound As Decimal, upperbound As Decimal)
        RndInt = Int((upperbound - lowerbound + 1) * Rnd() + lowerbound)
    End Function

    ''' <summary>
    ''' Distance from px to the infinite line through p1 and p2: crossing the offset with a unit
    ''' direction gives the length of its perpendicular part. p1 and p2 must differ for the
    ''' direction to be normalizable.
    ''' </summary>
    Private Function DistanceV3Point(ByVal p1 As Numerics.Vector3, ByVal p2 As Numerics.Vector3, ByVal px As Numerics.Vector3) As Decimal
        Dim direction As Numerics.Vector3
        direction = Numerics.Vector3.Normalize(Numerics.Vector3.Subtract(p2, p1))
        DistanceV3Point = Numerics.Vector3.Cross(Numerics.Vector3.Subtract(px, p1), direction).Length
    End Function

    ''' <summary>
    ''' Draws a centre uniformly in the shrunk volume. It expects Fill to have already turned limit1
    ''' and limit2 into centre half-ranges.
    ''' </summary>
    Private Function randomXYZinBoundary() As Numerics.Vector3
        randomXYZinBoundary = New Numerics.Vector3
        If boundaryType = 0 Then
            ' Rejection sampling keeps only points of the square that fall inside the disc of
            ' radius limit2, about π/4 ≈ 78.5% of draws, which gives a uniform spread over the
            ' disc.
            Do
                randomXYZinBoundary.X = RndDouble(-limit2, limit2)
                randomXYZinBoundary.Y = RndDouble(-limit2, limit2)
            Loop Until randomXYZinBoundary.X * randomXYZinBoundary.X + randomXYZinBoundary.Y * randomXYZinBoundary.Y <= limit2 * limit2
            ' Z stays L/2+R away from 0 and from limitHeight, which itself is not shrunk.
            randomXYZinBoundary.Z = RndDouble(L / 2 + R, limitHeight - (L / 2 + R))
        ElseIf boundaryType = 1 Then
            randomXYZinBoundary.X = RndDouble(-limit1, limit1)
            randomXYZinBoundary.Y = RndDouble(-limit2, limit2)
            randomXYZinBoundary.Z = RndDouble(L / 2 + R, limitHeight - (L / 2 + R))
        End If
    End Function

    ''' <summary>
    ''' Sorts rods by height, assigns insertion batches and builds each rod's orientation
    ''' quaternion, then applies the global rotation and shift. It saves the settings to the
    ''' registry and writes the output files: one keyword file or per-batch keyword files plus a
    ''' timing file, and a manual-generation file.
    ''' </summary>
    Private Sub ptcwrite(ByVal sPath As String, ByVal sFilename As String)
        Dim i, j As Integer
        Dim kleinerID As Integer
        Dim temp As particle
        ' Selection sort by centre Z, lowest first; the batch split below and the per-batch file
        ' loop rely on this order.
        For i = 0 To UBound(ptcs)
            kleinerID = i
            For j = i + 1 To UBound(ptcs)
                If ptcs(j).pm.Z < ptcs(kleinerID).pm.Z Then
                    kleinerID = j
                End If
            Next
            If kleinerID <> i Then
                temp = ptcs(i)
                ptcs(i) = ptcs(kleinerID)
                ptcs(kleinerID) = temp
            End If
        Next

        Dim thrCutOff As Double
        If tInsertInterval <> 0 Then
            ' Distance one rod travels in one insertion interval; speed 2 and interval 5 give
            ' bands 10 high.
            thrCutOff = normalVelocity * tInsertInterval
            Dim fileNumber As Integer = 0
            For i = 0 To UBound(ptcs)
                ' Bands start above the lowest possible centre height, L/2+R, and the number rises
                ' by at most one per rod, so batch numbers stay consecutive. With L/2+R = 12 and
                ' bands of 10, centres at Z 15, 25 and 50 get batches 0, 1 and 2.
                If ptcs(i).pm.Z >= L / 2 + R + thrCutOff * (fileNumber + 1) Then
                    fileNumber += 1
                End If
                ptcs(i).fileNr = fileNumber
            Next
        End If

        Dim dirVector As Numerics.Vector3
        Dim rotAxis As Numerics.Vector3
        Dim dirY As Numerics.Vector3
        Dim rotAngle As Double

        Dim ptcQ As Numerics.Quaternion
        Dim rotQ As Numerics.Quaternion
        Dim alignQ As Numerics.Quaternion
        Dim rotAxisQ As Numerics.Vector3
        Dim rotAngleQ As Double


        ' Builds rotQ, which turns the body X axis onto the rod direction. alignQ then turns about
        ' the rod axis, followed by a random spin and the manual corrections.
        For i = 0 To UBound(ptcs)
            Dim dirX As Numerics.Vector3 = Numerics.Vector3.UnitX
            Dim dirV As Numerics.Vector3 = ptcs(i).dir

            ' Equals compares components exactly, so only an exact X or -X direction takes these
            ' branches.
            If Equals(dirX, dirV) Then
                rotQ = Numerics.Quaternion.Identity
                rotAxis = Numerics.Vector3.UnitY
            ElseIf Equals(Numerics.Vector3.Negate(dirX), dirV) Then
                ' A half turn about Y, which maps X onto -X.
                rotQ = New Numerics.Quaternion(0, 1, 0, 0)
            Else
                rotAngle = Math.Acos(Numerics.Vector3.Dot(dirX, dirV))
                ' Away from 0 and π the cross product is long enough to give a stable axis.
                If Math.Abs(rotAngle) > kleineWinkel And Math.Abs(rotAngle) < Math.PI - kleineWinkel Then
                    rotAxis = Numerics.Vector3.Normalize(Numerics.Vector3.Cross(dirX, dirV))
                    rotQ = Numerics.Quaternion.CreateFromAxisAngle(rotAxis, rotAngle)
                Else
                    ' Near X or -X the reference switches to Y. A quarter turn about Z first
                    ' carries X onto Y, then the Y-to-dir rotation follows, since Concatenate
                    ' applies its first argument first.
                    dirX = Numerics.Vector3.UnitY
                    rotAngle = Math.Acos(Numerics.Vector3.Dot(dirX, dirV))
                    rotAxis = Numerics.Vector3.Normalize(Numerics.Vector3.Cross(dirX, dirV))
                    rotQ = Numerics.Quaternion.Normalize(Numerics.Quaternion.Concatenate(New Numerics.Quaternion(0, 0, Math.Sqrt(1 / 2), Math.Sqrt(1 / 2)), Numerics.Quaternion.CreateFromAxisAngle(rotAxis, rotAngle)))
                End If
            End If

            ' This is where body Y ends up after rotQ. In the general branches, dirY and rotAxis
            ' are both perpendicular to the rod, so the axis found below lies along the rod.
            ' alignQ therefore only spins the rod about itself to bring body Y onto rotAxis.
            dirY = Numerics.Vector3.Normalize(Numerics.Vector3.Transform(Numerics.Vector3.UnitY, rotQ))
            If Equals(dirY, rotAxis) Then
                rotAngleQ = 0
                rotAxisQ = dirV
                alignQ = Numerics.Quaternion.CreateFromAxisAngle(rotAxisQ, rotAngleQ)
            ElseIf Equals(Numerics.Vector3.Negate(dirY), rotAxis) Then
                rotAngleQ = Math.PI
                rotAxisQ = dirV
                alignQ = Numerics.Quaternion.CreateFromAxisAngle(rotAxisQ, rotAngleQ)
            Else
                rotAngleQ = Math.Acos(Numerics.Vector3.Dot(dirY, rotAxis))
                If Math.Abs(rotAngleQ) > kleineWinkel And Math.Abs(rotAngleQ) < Math.PI - kleineWinkel Then
                    rotAxisQ = Numerics.Vector3.Normalize(Numerics.Vector3.Cross(dirY, rotAxis))
                    alignQ = Numerics.Quaternion.CreateFromAxisAngle(rotAxisQ, rotAngleQ)
                Else
                    ' Near-parallel again: a quarter turn about the rod moves dirY away from
                    ' rotAxis before the remaining angle is measured, and alignQ includes that
                    ' quarter turn.
                    dirY = Numerics.Vector3.Normalize(Numerics.Vector3.Transform(dirY, Numerics.Quaternion.CreateFromAxisAngle(dirV, Math.PI / 2)))
                    rotAngleQ = Math.Acos(Numerics.Vector3.Dot(dirY, rotAxis))
                    rotAxisQ = Numerics.Vector3.Normalize(Numerics.Vector3.Cross(dirY, rotAxis))
                    alignQ = Numerics.Quaternion.Concatenate(Numerics.Quaternion.CreateFromAxisAngle(dirV, Math.PI / 2), Numerics.Quaternion.CreateFromAxisAngle(rotAxisQ, rotAngleQ))
                End If
            End If

            ' rotQ first, then alignQ.
            ptcQ = Numerics.Quaternion.Concatenate(rotQ, alignQ)
            Randomize()
            ' Adds a random spin about the rod axis, from 0 to 2π radians, then the optional
            ' per-rod corrections.
            ptcQ = Numerics.Quaternion.Concatenate(ptcQ, Numerics.Quaternion.CreateFromAxisAngle(dirV, RndDouble(0, 2 * Math.PI)))
            If vRotationCorrection.X <> 0 Then ptcQ = Numerics.Quaternion.Concatenate(ptcQ, Numerics.Quaternion.CreateFromAxisAngle(dirV, vRotationCorrection.X))
            If vRotationCorrection.Y <> 0 Then ptcQ = Numerics.Quaternion.Concatenate(ptcQ, Numerics.Quaternion.CreateFromAxisAngle(rotAxis, vRotationCorrection.Y))
            If vRotationCorrection.Z <> 0 Then ptcQ = Numerics.Quaternion.Concatenate(ptcQ, Numerics.Quaternion.CreateFromAxisAngle(Numerics.Vector3.Normalize(Numerics.Vector3.Cross(dirV, rotAxis)), vRotationCorrection.Z))
            ptcs(i).q = Numerics.Quaternion.Normalize(ptcQ)
        Next

        Dim vel As Numerics.Vector3
        ' Every sphere starts moving along -Z at normalVelocity, before any global rotation.
        vel = Numerics.Vector3.Multiply(Numerics.Vector3.UnitZ, -normalVelocity)
        If Not vMainRotationCorrection.Equals(Numerics.Vector3.Zero) Then
            ' The global rotation is built as X, then Y, then Z turns. Orientations, positions,
            ' directions and velocity all receive the same rotation about the origin, before the
            ' position shift below.
            ptcQ = Numerics.Quaternion.Identity
            If vMainRotationCorrection.X <> 0 Then ptcQ = Numerics.Quaternion.Concatenate(ptcQ, Numerics.Quaternion.CreateFromAxisAngle(Numerics.Vector3.UnitX, vMainRotationCorrection.X))
            If vMainRotationCorrection.Y <> 0 Then ptcQ = Numerics.Quaternion.Concatenate(ptcQ, Numerics.Quaternion.CreateFromAxisAngle(Numerics.Vector3.UnitY, vMainRotationCorrection.Y))
            If vMainRotationCorrection.Z <> 0 Then ptcQ = Numerics.Quaternion.Concatenate(ptcQ, Numerics.Quaternion.CreateFromAxisAngle(Numerics.Vector3.UnitZ, vMainRotationCorrection.Z))
            ptcQ = Numerics.Quaternion.Normalize(ptcQ)


            For i = 0 To UBound(ptcs)
                If vMainRotationCorrection.X <> 0 Then ptcs(i).q = Numerics.Quaternion.Concatenate(ptcs(i).q, Numerics.Quaternion.CreateFromAxisAngle(Numerics.Vector3.UnitX, vMainRotationCorrection.X))
                If vMainRotationCorrection.Y <> 0 Then ptcs(i).q = Numerics.Quaternion.Concatenate(ptcs(i).q, Numerics.Quaternion.CreateFromAxisAngle(Numerics.Vector3.UnitY, vMainRotationCorrection.Y))
                If vMainRotationCorrection.Z <> 0 Then ptcs(i).q = Numerics.Quaternion.Concatenate(ptcs(i).q, Numerics.Quaternion.CreateFromAxisAngle(Numerics.Vector3.UnitZ, vMainRotationCorrection.Z))
                ptcs(i).q = Numerics.Quaternion.Normalize(ptcs(i).q)

                ptcs(i).pm = Numerics.Vector3.Transform(ptcs(i).pm, ptcQ)
                ptcs(i).p1 = Numerics.Vector3.Transform(ptcs(i).p1, ptcQ)
                ptcs(i).p2 = Numerics.Vector3.Transform(ptcs(i).p2, ptcQ)
                ptcs(i).dir = Numerics.Vector3.Transform(ptcs(i).dir, ptcQ)
            Next
            vel = Numerics.Vector3.Transform(vel, ptcQ)
        End If

        ' The shift moves positions only; directions and velocity stay unchanged.
        If Not vMainPositionCorrection.Equals(Numerics.Vector3.Zero) Then
            For i = 0 To UBound(ptcs)
                ptcs(i).pm = Numerics.Vector3.Add(ptcs(i).pm, vMainPositionCorrection)
                ptcs(i).p1 = Numerics.Vector3.Add(ptcs(i).p1, vMainPositionCorrection)
                ptcs(i).p2 = Numerics.Vector3.Add(ptcs(i).p2, vMainPositionCorrection)
            Next
        End If

        Dim ofile
        ' Registry errors are ignored here so a failure to store settings does not stop file
        ' output; normal error handling resumes before the files are written.
        On Error Resume Next
        ' Stores the run's settings under the current user's registry key, mirroring the header
        ' lines built below.
        My.Computer.Registry.CurrentUser.CreateSubKey("Software\Branedex\ParticleGenerator")
        If outPutManualGen = False Then My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "outputKWT", "0") Else My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "outputKWT", "1")
        If outPutKeyword = False Then My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "outputMG", "0") Else My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "outputMG", "1")
        If boundaryType = 1 Then My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "volGeometry", "box") Else If boundaryType = 0 Then My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "volGeometry", "cylinder")
        ' Undoes Fill's shrinking to report full widths: a stored 38 with L=20 and R=2 gives
        ' (38+12)·2 = 100.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "volDimensions", Main.P((limit1 + (L / 2 + R)) * 2) & ";" & Main.P((limit2 + (L / 2 + R)) * 2))
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "volHeight", Main.P(limitHeight))
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "volPosition", Main.P(vMainPositionCorrection.X) & ";" & Main.P(vMainPositionCorrection.Y) & ";" & Main.P(vMainPositionCorrection.Z))
        ' Rotation values come as typed in text boxes on Main, not from the numeric fields.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "volRotation", Main.TextBox_vMainRotX.Text & ";" & Main.TextBox_vMainRotY.Text & ";" & Main.TextBox_vMainRotZ.Text)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "velocity", Main.P(normalVelocity))
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "insertInterval", Main.P(tInsertInterval))
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "startPtcID", Main.P(startID))
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "insertFirstTime", Main.P(tFirstInsertTime))
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "ptcGeometry", "flexibles")
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "flxRadius", Main.P(R))
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "flxLength", Main.P(L))
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "flxPtcs", Main.P(nrSpheresInParticle))
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "flxCritTotalPtcs", Main.P(maxAmountParticles))
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "flxCritUnplPtcs", Main.P(maxCollisionCountParticle))
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "flxSpatialOrientLevel", Main.P(icoLevel))
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "flxManPtcAlignemt", Main.TextBox_vCorRotX.Text & ";" & Main.TextBox_vCorRotY.Text & ";" & Main.TextBox_vCorRotZ.Text)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "flxStartBondingID", Main.P(startBondingID))
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator", "additionalSettings", "a" & ";" & Main.P(maxCollisionCountAngle) & ";" & Main.TextBox_SmallQuatAngles.Text)
        On Error GoTo 0
        Dim s As String
        ' Header text written at the top of every output file: the settings, then the generation
        ' statistics.
        s = "//////////////////////////////////// ParticleGenerator SETTINGS ////////////////////////////////////"
        s = s + vbCrLf
        If outPutManualGen = False Then s = s + vbCrLf + "// PG_outputKWT='0'" Else s = s + vbCrLf + "// PG_outputKWT='1'"
        If outPutKeyword = False Then s = s + vbCrLf + "// PG_outputMG='0'" Else s = s + vbCrLf + "// PG_outputMG='1'"
        If boundaryType = 1 Then s = s + vbCrLf + "// PG_volGeometry='box'" Else If boundaryType = 0 Then s = s + vbCrLf + "// PG_volGeometry='cylinder'"
        s = s + vbCrLf + "// PG_volDimensions='" & Main.P((limit1 + (L / 2 + R)) * 2) & ";" & Main.P((limit2 + (L / 2 + R)) * 2) & "'"
        s = s + vbCrLf + "// PG_volHeight='" & Main.P(limitHeight) & "'"
        s = s + vbCrLf + "// PG_volPosition='" & Main.P(vMainPositionCorrection.X) & ";" & Main.P(vMainPositionCorrection.Y) & ";" & Main.P(vMainPositionCorrection.Z) & "'"
        s = s + vbCrLf + "// PG_volRotation='" & Main.TextBox_vMainRotX.Text & ";" & Main.TextBox_vMainRotY.Text & ";" & Main.TextBox_vMainRotZ.Text & "'"
        s = s + vbCrLf + "// PG_velocity='" & Main.P(normalVelocity) & "'"
        s = s + vbCrLf + "// PG_insertInterval='" & Main.P(tInsertInterval) & "'"
        s = s + vbCrLf + "// PG_startPtcID='" & Main.P(startID) & "'"
        s = s + vbCrLf + "// PG_insertFirstTime='" & Main.P(tFirstInsertTime) & "'"
        s = s + vbCrLf + "// PG_ptcGeometry='flexibles'"
        s = s + vbCrLf + "// PG_flxRadius='" & Main.P(R) & "'"
        s = s + vbCrLf + "// PG_flxLength='" & Main.P(L) & "'"
        s = s + vbCrLf + "// PG_flxPtcs='" & Main.P(nrSpheresInParticle) & "'"
        s = s + vbCrLf + "// PG_flxCritTotalPtcs='" & Main.P(maxAmountParticles) & "'"
        s = s + vbCrLf + "// PG_flxCritUnplPtcs='" & Main.P(maxCollisionCountParticle) & "'"
        s = s + vbCrLf + "// PG_flxSpatialOrientLevel='" & Main.P(icoLevel) & "'"
        s = s + vbCrLf + "// PG_flxManPtcAlignemt='" & Main.TextBox_vCorRotX.Text & ";" & Main.TextBox_vCorRotY.Text & ";" & Main.TextBox_vCorRotZ.Text & "'"
        s = s + vbCrLf + "// PG_flxStartBondingID='" & Main.P(startBondingID) & "'"
        s = s + vbCrLf + "// PG_additionalSettings ='a;" & Main.P(maxCollisionCountAngle) & ";" & Main.TextBox_SmallQuatAngles.Text & "'"
        s = s + vbCrLf
        s = s + vbCrLf + "//////////////////////////////// ParticleGenerator GENERATION INFO /////////////////////////////////"
        s = s + vbCrLf
        s = s + vbCrLf + "// BELTCONVERTER - by BRANEDEX - " & Main.versionname & " - " & Main.builddate
        s = s + vbCrLf
        s = s + vbCrLf + "// Projectname:                         " & sFilename
        s = s + vbCrLf + "// Generation date:                     " & Date.Now.ToString
        s = s + vbCrLf
        ' Counts come from Fill: rods placed, the longest failure streak, and the most direction
        ' tries for one centre.
        s = s + vbCrLf + "// Total amount of generated flexibles: " & CStr(UBound(ptcs) + 1)
        s = s + vbCrLf + "// Max. unplaceable flexibles in a row: " & CStr(infoMaxCollisionCountParticle)
        s = s + vbCrLf + "// Max. tries for spatial orientation:  " & CStr(infoMaxCollisionCountAngle)
        s = s + vbCrLf
        s = s + vbCrLf + "//////////////////////////////// ParticleGenerator GENERATION DATA /////////////////////////////////"
        s = s + vbCrLf

        Dim ts
        Dim solid As Numerics.Vector3
        ' Files are written through the COM FileSystemObject; OpenTextFile with mode 2 and create
        ' set to True overwrites or creates each file.
        ofile = CreateObject("Scripting.FileSystemObject")
        If outPutKeyword = True Then
            If tInsertInterval = 0 Then
                ts = ofile.OpenTextFile(sPath & "/" & sFilename & ".inp", 2, True)
                ts.WriteLine(s)
                For i = 0 To UBound(ptcs)
                    dirVector = ptcs(i).p2 - ptcs(i).p1
                    ' Spheres are spaced evenly from p1 to p2, n+1 per rod, with IDs
                    ' i·(n+1)+j+startID; n=4 and startID=1 give IDs 1–5 for rod 0 and 6–10 for rod
                    ' 1. All spheres of a rod share bondingID i+startBondingID.
                    For j = 0 To nrSpheresInParticle
                        solid = ptcs(i).p1 + dirVector * (j / nrSpheresInParticle)
                        ts.WriteLine("*manualBondingGeneration, particle='ptc', ID(" & CStr(i * (nrSpheresInParticle + 1) + j + startID) & "), position(" & c2p(solid.X) & ";" & c2p(solid.Y) & ";" & c2p(solid.Z) & "), transVelocity(" & c2p(vel.X) & ";" & c2p(vel.Y) & ";" & c2p(vel.Z) & "), rotVelocity(0;0;0), quaternion(" & c2p(ptcs(i).q.X) & ";" & c2p(ptcs(i).q.Y) & ";" & c2p(ptcs(i).q.Z) & ";" & c2p(ptcs(i).q.W) & "), bondingID(" & CStr(i + startBondingID) & ")")
                    Next
                Next
                ' n bonds per rod link each sphere to the next ID, forming a chain.
                For i = 0 To UBound(ptcs)
                    For j = 0 To nrSpheresInParticle - 1
                        ts.WriteLine("*addBonding, IDA(" & CStr(i * (nrSpheresInParticle + 1) + j + startID) & "), IDB(" & CStr(i * (nrSpheresInParticle + 1) + j + startID + 1) & ")")
                    Next
                Next
                ts.WriteLine("")
                ts.WriteLine("////////////////////////////////////// ParticleGenerator END ///////////////////////////////////////")
                ts.WriteLine("")
                ts.close()
            Else
                If outPutKeyword = True Then
                    ' Per-batch output: each run of rods sharing one fileNr goes into its own
                    ' file, named after that batch's insertion time.
                    Dim j2 As Integer = 0
                    For j = 0 To UBound(ptcs)
                        ' Finds j2, the last rod in j's batch; this relies on the Z sort, which
                        ' keeps fileNr non-decreasing.
                        For i = j To UBound(ptcs)
                            If ptcs(i).fileNr > ptcs(j).fileNr Then
                                j2 = i - 1
                                Exit For
                            ElseIf i = UBound(ptcs) Then
                                j2 = i
                                Exit For
                            End If
                        Next
                        ' The time in the name is tInsertInterval·fileNr + tFirstInsertTime;
                        ' interval 0.5, first time 1 and batch 2 give time 2.
                        ts = ofile.OpenTextFile(sPath & "/" & sFilename & "_t" & c2p(tInsertInterval * ptcs(j).fileNr + tFirstInsertTime) & ".inp", 2, True)
                        For i = j To j2
                            dirVector = ptcs(i).p2 - ptcs(i).p1
                            For j1 = 0 To nrSpheresInParticle
                                solid = ptcs(i).p1 + dirVector * (j1 / nrSpheresInParticle)
                                ' Shifts each batch along the velocity by its band height times
                                ' its number. With vel along -Z and bands of 10 above 12, batch
                                ' 2's band from 32 to 42 moves to 12 to 22, the band of batch 0.
                                solid = solid + Numerics.Vector3.Multiply(Numerics.Vector3.Normalize(vel), thrCutOff * ptcs(j).fileNr)
                                ts.WriteLine("*manualBondingGeneration, particle='ptc', ID(" & CStr(i * (nrSpheresInParticle + 1) + j1 + startID) & "), position(" & c2p(solid.X) & ";" & c2p(solid.Y) & ";" & c2p(solid.Z) & "), transVelocity(" & c2p(vel.X) & ";" & c2p(vel.Y) & ";" & c2p(vel.Z) & "), rotVelocity(0;0;0), quaternion(" & c2p(ptcs(i).q.X) & ";" & c2p(ptcs(i).q.Y) & ";" & c2p(ptcs(i).q.Z) & ";" & c2p(ptcs(i).q.W) & "), bondingID(" & CStr(i + startBondingID) & ")")
                            Next
                        Next
                        For i = j To j2
                            For j1 = 0 To nrSpheresInParticle - 1
                                ' IDs stay global, so IDs and bonds match across batch files.
                                ts.WriteLine("*addBonding, IDA(" & CStr(i * (nrSpheresInParticle + 1) + j1 + startID) & "), IDB(" & CStr(i * (nrSpheresInParticle + 1) + j1 + startID + 1) & ")")
                            Next
                        Next
                        ts.close()
                        ' Next then moves j to the first rod of the following batch.
                        j = j2
                    Next

                    ' The timing file carries the header and one entry per batch, each pointing to
                    ' that batch's file under $workingdir.
                    ts = ofile.OpenTextFile(sPath & "/" & sFilename & "_kwt.inp", 2, True)
                    ts.WriteLine(s)
                    ' One timing entry per batch number from the lowest to the highest. Time and path
                    ' use the same expression as the batch file names.
                    For i = ptcs(0).fileNr To ptcs(UBound(ptcs)).fileNr
                        ts.WriteLine("*addKeywordTiming, time(" & c2p(tInsertInterval * i + tFirstInsertTime) & "), path='$workingdir/" & sFilename & "_t" & c2p(tInsertInterval * i + tFirstInsertTime) & ".inp'")
                    Next
                    ts.WriteLine("")
                    ts.WriteLine("////////////////////////////////////// ParticleGenerator END ///////////////////////////////////////")
                    ts.WriteLine("")
                    ts.close()
                End If
            End If
        End If
        If outPutManualGen = True Then
            ' Manual generation defines one rigid cluster of spheres and places a copy at every
            ' rod centre with that rod's quaternion, instead of writing individual bonded spheres.
            ts = ofile.OpenTextFile(sPath & "/" & sFilename & "_mg.inp", 2, True)
            ts.WriteLine(s)
            ts.WriteLine("*addParticles, name='ptc_cluster', type(2)")
            ts.WriteLine("*setParticles, name='ptc_cluster', material='MATERIAL', collisionOffset(0), transDelete(0), rotDelete(0), color(255;242.25;63.75)")
            ts.WriteLine("*cluster, name='ptc_cluster', centreOfMass(0;0;0)")
            ' Cluster spheres run along local X, which each flexible's quaternion turns onto its rod,
            ' from -L/2 to L/2. Math.Max keeps a sphere count of 0 from dividing by zero.
            For j = 0 To nrSpheresInParticle
                ts.WriteLine("*cluster, name='ptc_cluster', addSphere(" & c2p((-L / 2) + (L / Math.Max(nrSpheresInParticle, 1) * j)) & ";0;0)")
            Next
            ts.WriteLine("*addGeneration, name='manualgeneration', particle='ptc_cluster', type(2)")
            ' All copies share one adding time and the common velocity.
            ts.WriteLine("*setGeneration, name='manualgeneration', addingTime(" & c2p(tFirstInsertTime) & "), transVelocity(" & c2p(vel.X) & ";" & c2p(vel.Y) & ";" & c2p(vel.Z) & ")")
            For i = 0 To UBound(ptcs)
                ts.WriteLine("*setGeneration, name='manualgeneration', addManual(" & c2p(ptcs(i).pm.X) & ";" & c2p(ptcs(i).pm.Y) & ";" & c2p(ptcs(i).pm.Z) & "), quaternion(" & c2p(ptcs(i).q.X) & ";" & c2p(ptcs(i).q.Y) & ";" & c2p(ptcs(i).q.Z) & ";" & c2p(ptcs(i).q.W) & ")")
            Next
            ts.WriteLine("")
            ts.WriteLine("////////////////////////////////////// ParticleGenerator END ///////////////////////////////////////")
            ts.WriteLine("")
            ts.close()
        End If
    End Sub

End Class
