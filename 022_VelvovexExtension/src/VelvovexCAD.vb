Imports System.Runtime.InteropServices

''' <summary>
''' Provides bindings to the contents of A3DGeomOccNative.dll
''' DLL functions are documented in the DLL source.
''' </summary>
Public Module VelvovexCAD
    ''' <summary>
    ''' Every DllImport in this module names this constant, so the native library file is set in one
    ''' place; all exports are declared Cdecl, while the two callback delegates are StdCall.
    ''' </summary>
    Private Const DllName As String = "A3DGeomOccNative.dll"

#Region "Extension-specific enums"
    ''' <summary>
    ''' Passed as the mode argument of Model_AddWire with implicit values 0, 1 and 2, so reordering
    ''' the members changes the integer sent.
    ''' </summary>
    Public Enum WritePointsMode
        Disconnected
        ConnectedOpen
        ConnectedClosed
    End Enum

    ''' <summary>
    ''' Bit flags that can be combined, e.g. All = 1 Or 2 = 3; set in
    ''' ClosestPointQuery.requiredFields.
    ''' </summary>
    <Flags>
    Public Enum CPQueryExtendedFields
        None = 0
        MaxCurvature = 1
        MaxCurvatureDirection = 2
        All = MaxCurvature Or MaxCurvatureDirection
    End Enum

    ''' <summary>
    ''' Bit flags, so Face Or Edge is 3 and all three are 7; used as the whatToFind input of
    ''' ClosestPointQuery and as the return type of Model_FindClosestPoint.
    ''' </summary>
    <Flags>
    Public Enum EntityType
        None = 0
        Face = 1
        Edge = 2
        Vertex = 4
    End Enum

    ''' <summary>
    ''' Explicit values tie each name to a fixed integer returned by the declarations typed As
    ''' CADError, so members must not be renumbered.
    ''' </summary>
    Public Enum CADError
        CAD_OK = 0
        CAD_Error = 1
        CAD_NotFound = 2
        CAD_ComputationError = 3
        CAD_InvalidVector = 4
        CAD_Timeout = 5
        CAD_UserAborted = 6
        CAD_NoPointsToFit = 7
        CAD_InvalidPointsFitMode = 8
        CAD_PointsFitDataNotAvailable = 9
    End Enum
#End Region

#Region "GeometryEngine"
#Region "Global declarations"
    <DllImport(DllName, EntryPoint:="GeometryEngine_Initialise", CallingConvention:=CallingConvention.Cdecl)>
    Public Sub GeometryEngine_Initialise()
    End Sub

    <DllImport(DllName, EntryPoint:="GeometryEngine_Shutdown", CallingConvention:=CallingConvention.Cdecl)>
    Public Sub GeometryEngine_Shutdown()
    End Sub

    ''' <summary>
    ''' Returns an Integer id; GeometryEngine_GetModel takes such an id and returns the IntPtr of
    ''' the kind that the Model_ and BestFit_ declarations take as their model argument.
    ''' </summary>
    <DllImport(DllName, EntryPoint:="GeometryEngine_CreateModel", CallingConvention:=CallingConvention.Cdecl)>
    Public Function GeometryEngine_CreateModel() As Integer
    End Function

    <DllImport(DllName, EntryPoint:="GeometryEngine_GetModel", CallingConvention:=CallingConvention.Cdecl)>
    Public Function GeometryEngine_GetModel(ByVal id As Integer) As IntPtr
    End Function

    <DllImport(DllName, EntryPoint:="GeometryEngine_ResetModels", CallingConvention:=CallingConvention.Cdecl)>
    Public Sub GeometryEngine_ResetModels()
    End Sub
#End Region

#Region "Model"
    <DllImport(DllName, EntryPoint:="Model_Reset", CallingConvention:=CallingConvention.Cdecl)>
    Public Sub Model_Reset(ByVal model As IntPtr)
    End Sub

    ' Delegate declaration.
    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    Public Delegate Sub FileLoadCallback(ByVal loadState As Integer, ByVal percentageComplete As Integer, <MarshalAs(UnmanagedType.I1)> ByRef pCancel As Boolean)

    ' Setup the given callback as a possible callback from the unmanaged parent function
    ' Return a value assigned to pCancel to cancel the load or anything else to continue
    <DllImport(DllName, EntryPoint:="Model_Import", CallingConvention:=CallingConvention.Cdecl)>
    Public Sub Model_Import(ByVal model As IntPtr, ByVal filename As Byte(), ByVal maxMeshDeviation As Double, ByVal maxAngularDeviation As Double, ByVal callback As FileLoadCallback)
    End Sub

    ''' <summary>
    ''' The filename is a Byte array rather than a String, so no string marshaling is applied;
    ''' ToUtf8Bytes produces a UTF-8 array with a trailing zero byte.
    ''' </summary>
    <DllImport(DllName, EntryPoint:="Model_SaveAsIges", CallingConvention:=CallingConvention.Cdecl)>
    Public Function Model_SaveAsIges(ByVal model As IntPtr, ByVal filename As Byte()) As Boolean
    End Function

    <DllImport(DllName, EntryPoint:="Model_SaveAsStep", CallingConvention:=CallingConvention.Cdecl)>
    Public Function Model_SaveAsStep(ByVal model As IntPtr, ByVal filename As Byte()) As Boolean
    End Function

    <DllImport(DllName, EntryPoint:="Model_GetShapeCount", CallingConvention:=CallingConvention.Cdecl)>
    Public Function Model_GetShapeCount(ByVal model As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Takes a positional index and returns an id; the id, not the index, is what Model_MeshShape,
    ''' Model_RemoveShape and Model_GetShapeDetails take.
    ''' </summary>
    <DllImport(DllName, EntryPoint:="Model_GetShapeId", CallingConvention:=CallingConvention.Cdecl)>
    Public Function Model_GetShapeId(ByVal model As IntPtr, ByVal shapeIndex As Integer) As Integer
    End Function

    <DllImport(DllName, EntryPoint:="Model_MeshShape", CallingConvention:=CallingConvention.Cdecl)>
    Public Function Model_MeshShape(ByVal model As IntPtr, ByVal shapeId As Integer) As Integer
    End Function

    <DllImport(DllName, EntryPoint:="Model_RemoveShape", CallingConvention:=CallingConvention.Cdecl)>
    Public Function Model_RemoveShape(ByVal model As IntPtr, ByVal shapeId As Integer) As Integer
    End Function

    ''' <summary>
    ''' Structure for passing meshed data from C++ to .NET.
    ''' Each point has 6 floats (x, y, z, then i, j, k)
    ''' Since addresses are passed for vertices, indices and edgeVertices each of those should be
    ''' pointers to pinned arrays in managed code.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure RenderedMesh
        ''' <summary>
        ''' Sequential layout places these fields in declaration order, so the order and the 4-byte
        ''' UInt32 and pointer-sized IntPtr types cannot change on this side alone.
        ''' </summary>
        Public nVertices As UInt32              ' Number of vertices passed
        Public nIndices As UInt32               ' Number of vertex indices passed
        Public nFaces As UInt32  ' Number of faces in the mesh
        Public nEdgeVertices As UInt32          ' Number of edge vertices passed (should be 6 per edge plus 6 extra for each tight corner)
        Public vertices As IntPtr               ' Address of pinned array of float, size vertices*6
        Public indices As IntPtr                ' Address of pinned array of int, size indices
        Public triangleFaceMap As IntPtr        ' Address of pinned array of int, size indices
        Public edgeVertices As IntPtr           ' Address of pinned array of float, size edgeVertices*6
    End Structure

    ''' <summary>
    ''' Six Singles then a UInt32, 4 bytes each, so one Vertex is 28 bytes with no padding between
    ''' fields.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure Vertex
        Public x, y, z As Single
        Public i, j, k As Single
        Public faceId As UInt32
    End Structure

    ''' <summary>
    ''' ByRef passes the structure's address, so the native side can write into the caller's
    ''' RenderedMesh; the allocate, deallocate and render declarations below pass it the same way.
    ''' </summary>
    <DllImport(DllName, EntryPoint:="Model_PrepareRender", CallingConvention:=CallingConvention.Cdecl)>
    Public Sub Model_PrepareRender(ByVal model As IntPtr, ByRef mesh As RenderedMesh)
    End Sub

    <DllImport(DllName, EntryPoint:="Model_AllocateMesh", CallingConvention:=CallingConvention.Cdecl)>
    Public Sub Model_AllocateMesh(ByRef mesh As RenderedMesh)
    End Sub

    <DllImport(DllName, EntryPoint:="Model_DeallocateMesh", CallingConvention:=CallingConvention.Cdecl)>
    Public Sub Model_DeallocateMesh(ByRef mesh As RenderedMesh)
    End Sub

    <DllImport(DllName, EntryPoint:="Model_Render", CallingConvention:=CallingConvention.Cdecl)>
    Public Sub Model_Render(ByVal model As IntPtr, ByRef mesh As RenderedMesh)
    End Sub
#End Region

#Region "Shape Details"
    ''' <summary>
    ''' Only the first two members have explicit values; the rest count up from 0, so Shape_Plane is
    ''' 1, Shape_Torus 13, Shape_Compound 14 and Shape_OffsetSurface 18, and inserting a member
    ''' shifts every later value.
    ''' </summary>
    Public Enum ShapeType
        Shape_Unknown = -1

        Shape_Undefined = 0

        Shape_Plane
        Shape_Line
        Shape_Circle
        Shape_Cylinder
        Shape_Sphere
        Shape_Cone
        Shape_Curve
        Shape_Surface
        Shape_SurfaceOfExtrusion
        Shape_SurfaceOfRevolution
        Shape_BsplineSurface
        Shape_BezierSurface
        Shape_Torus

        Shape_Compound
        Shape_Solid
        Shape_CompSolid
        Shape_Shell

        Shape_OffsetSurface
    End Enum

    ''' <summary>
    ''' ShapeType has Integer as its underlying type, so Type takes 4 bytes, followed by FaceId and
    ''' then the doubles in the order declared.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure ShapeDetails
        Public Type As ShapeType
        Public FaceId As Integer
        Public Radius As Double         ' Only valid if type is cylinder, sphere, cone or torus
        Public Length As Double         ' Only valid if type is cylinder, cone or torus
        Public Normal_i As Double
        Public Normal_j As Double
        Public Normal_k As Double
        Public Origin_X As Double
        Public Origin_Y As Double
        Public Origin_Z As Double
        Public Direction_i As Double    ' Cylinder axis, cone axis, circle normal
        Public Direction_j As Double
        Public Direction_k As Double
        Public Apex_X As Double         ' Cone apex (equivalent to base+axis*length)
        Public Apex_Y As Double
        Public Apex_Z As Double
        Public Angle As Double          ' Semi-angle of cone or Angle of intersection at apex
        Public MaxCurv As Double
        Public CurvDir_i As Double
        Public CurvDir_j As Double
        Public CurvDir_k As Double
        Public PickedPoint_X As Double
        Public PickedPoint_Y As Double
        Public PickedPoint_Z As Double
    End Structure

    ''' <summary>
    ''' ShapeDetails is passed ByRef, so the native side can write its fields into the caller's
    ''' structure.
    ''' </summary>
    <DllImport(DllName, EntryPoint:="Model_GetShapeDetails", CallingConvention:=CallingConvention.Cdecl)>
    Public Function Model_GetShapeDetails(ByVal model As IntPtr, ByVal shapeId As Integer, ByRef shapeDetails As ShapeDetails) As Boolean
    End Function
#End Region

    'Query structure for closest point query
    <StructLayout(LayoutKind.Sequential)>
    Public Structure ClosestPointQuery
        ''' <summary>
        ''' Inputs come first in memory, then the result fields, and the whole structure travels
        ''' ByRef so both directions use the same block.
        ''' </summary>
        Public whatToFind As EntityType
        Public testPoint As Velvovex.GlobalTypes.CoOrdinate
        Public approachVector As Velvovex.GlobalTypes.CoOrdinate
        Public searchRadius As Double
        Public requiredFields As CPQueryExtendedFields
        ''' <summary>
        ''' The three-argument Model_FindClosestPoint overload sets these two fields from a pinned
        ''' managed array, or to 0 and IntPtr.Zero when no ids are given.
        ''' </summary>
        Public numFaceIds As Integer
        Public faceIds As IntPtr
        'Results
        Public closestPoint As Velvovex.GlobalTypes.CoOrdinate
        Public surfaceNormal As Velvovex.GlobalTypes.CoOrdinate
        Public closestFace As Integer
        Public maxCurv As Double
        Public maxCurvDir As Velvovex.GlobalTypes.CoOrdinate
    End Structure

    ''' <summary>
    ''' Three Singles in sequence, 12 bytes per edge vertex.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure EdgeVertex
        Public x, y, z As Single
    End Structure

    <DllImport(DllName, EntryPoint:="Model_AddBox", CallingConvention:=CallingConvention.Cdecl)>
    Public Function Model_AddBox(ByVal model As IntPtr, p1 As Velvovex.GlobalTypes.CoOrdinate, p2 As Velvovex.GlobalTypes.CoOrdinate) As Integer
    End Function

    <DllImport(DllName, EntryPoint:="Model_AddSphere", CallingConvention:=CallingConvention.Cdecl)>
    Public Function Model_AddSphere(ByVal model As IntPtr, ByVal origin As Velvovex.GlobalTypes.CoOrdinate, ByVal radius As Double) As Integer
    End Function

    <DllImport(DllName, EntryPoint:="Model_AddCone", CallingConvention:=CallingConvention.Cdecl)>
    Public Function Model_AddCone(ByVal model As IntPtr, ByVal origin As Velvovex.GlobalTypes.CoOrdinate, ByVal direction As Velvovex.GlobalTypes.CoOrdinate, ByVal length As Double, ByVal radius1 As Double, ByVal radius2 As Double) As Integer
    End Function

    <DllImport(DllName, EntryPoint:="Model_AddCylinder", CallingConvention:=CallingConvention.Cdecl)>
    Public Function Model_AddCylinder(ByVal model As IntPtr, ByVal origin As Velvovex.GlobalTypes.CoOrdinate, ByVal direction As Velvovex.GlobalTypes.CoOrdinate, ByVal startVector As Velvovex.GlobalTypes.CoOrdinate, ByVal length As Double, ByVal radius As Double, ByVal angle As Double) As Integer
    End Function

    <DllImport(DllName, EntryPoint:="Model_AddPoint", CallingConvention:=CallingConvention.Cdecl)>
    Public Function Model_AddPoint(ByVal model As IntPtr, ByVal point As Velvovex.GlobalTypes.CoOrdinate) As Integer
    End Function

    ''' <summary>
    ''' The array is marshaled as a pointer to its elements and the count travels separately, so the
    ''' caller keeps numPoints no larger than boundingPoints.Length.
    ''' </summary>
    <DllImport(DllName, EntryPoint:="Model_AddFace", CallingConvention:=CallingConvention.Cdecl)>
    Public Function Model_AddFace(ByVal model As IntPtr, ByVal boundingPoints As Velvovex.GlobalTypes.CoOrdinate(), ByVal numPoints As Integer) As Integer
    End Function

    <DllImport(DllName, EntryPoint:="Model_AddWire", CallingConvention:=CallingConvention.Cdecl)>
    Public Function Model_AddWire(ByVal model As IntPtr, ByVal boundingPoints As Velvovex.GlobalTypes.CoOrdinate(), ByVal numPoints As Integer, ByVal mode As WritePointsMode) As Integer
    End Function

    <DllImport(DllName, EntryPoint:="Model_FindClosestFace", CallingConvention:=CallingConvention.Cdecl)>
    Public Function Model_FindClosestFace(model As IntPtr, p As Velvovex.GlobalTypes.CoOrdinate, r As Double, ByRef nearestFace As Integer) As CADError
    End Function

    ''' <summary>
    ''' size is ByRef, so the native side can read it and write a value back; faces is passed as a
    ''' pointer to its first element.
    ''' </summary>
    <DllImport(DllName, EntryPoint:="Model_FindCommonFaces", CallingConvention:=CallingConvention.Cdecl)>
    Public Function Model_FindCommonFaces(model As IntPtr, faceId As Integer, ByRef size As Integer, faces() As Integer) As CADError
    End Function

    <DllImport(DllName, EntryPoint:="Model_FindClosestPoint", CallingConvention:=CallingConvention.Cdecl)>
    Public Function Model_FindClosestPoint(ByVal model As IntPtr, ByRef parameters As ClosestPointQuery) As EntityType
    End Function

    ''' <summary>
    ''' Pins faceIds, stores its length and address in parameters, and calls the native two-argument
    ''' declaration; the pin lasts only for that call.
    ''' </summary>
    Public Function Model_FindClosestPoint(ByVal model As IntPtr, ByRef parameters As ClosestPointQuery, ByVal faceIds() As Integer) As EntityType
        ' A default GCHandle reports IsAllocated as False, so the Finally block frees it only if
        ' the array was pinned.
        Dim faceIdsHandle As GCHandle = Nothing

        Try
            ' Nothing and empty arrays both send a zero count and a null pointer; otherwise
            ' pinning stops the garbage collector moving the array while native code holds its
            ' address, e.g. three ids give numFaceIds = 3.
            If faceIds IsNot Nothing AndAlso faceIds.Length > 0 Then
                faceIdsHandle = GCHandle.Alloc(faceIds, GCHandleType.Pinned)
                parameters.numFaceIds = faceIds.Length
                parameters.faceIds = faceIdsHandle.AddrOfPinnedObject()
            Else
                parameters.numFaceIds = 0
                parameters.faceIds = IntPtr.Zero
            End If

            ' Assigning to the function name sets the return value; the two-argument call binds to
            ' the DllImport declaration, and because parameters is ByRef in both, the results
            ' reach the caller's structure.
            Model_FindClosestPoint = Model_FindClosestPoint(model, parameters)
        Finally
            ' Runs whether the native call returns or throws, releasing the pin either way.
            If faceIdsHandle.IsAllocated Then faceIdsHandle.Free()
        End Try
    End Function
#End Region

#Region "BestFit service"
    <StructLayout(LayoutKind.Sequential)>
    Public Structure BestFitOutcome
        Public numPoints As Integer
        ''' <summary>
        ''' ByValArray with SizeConst 12 embeds exactly 12 doubles inline in the structure rather
        ''' than a pointer to them.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)>
        Public transform() As Double
        Public rms As Double
        Public uncertainty As Double
    End Structure

    ''' <summary>
    ''' StdCall, unlike the Cdecl exports; pCancel is marshaled as a 1-byte boolean and passed by
    ''' reference, so the handler can set it and the native caller can read it back.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    Public Delegate Sub PointsFitCallback(ByVal iteration As Integer, ByVal rms As Double, <MarshalAs(UnmanagedType.I1)> ByRef pCancel As Boolean)

    <StructLayout(LayoutKind.Sequential)>
    Public Structure BestFitCalculateParams
        Public mode As Integer    ' Pose, iterate, locked, rescaleVariance
        Public numFeatures As Integer
        Public featureFaceMap As IntPtr
        Public faceIds As IntPtr
        Public featurePointsMap As IntPtr
        ' All point arrays (data points and model points) have 3 values per point (x,y,z)
        Public dataPoints As IntPtr
        ' All vectors have 3 values per vector
        Public approachVectors As IntPtr
        ' All radii have 1 value per radius
        Public stylusRads As IntPtr
        ' Weights have 1 value per feature
        Public featureDataPointWeights As IntPtr
        ''' <summary>
        ''' Unsigned 32-bit value copied straight from the timeout argument of the managed overload.
        ''' </summary>
        Public timeout As UInt32
        Public callback As PointsFitCallback
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Public Structure BestFitPointResults
        ' All arrays have 3 values per point/vector
        Public points As IntPtr             ' x, y, z
        Public approachVectors As IntPtr    ' App vector
        Public stylusRads As IntPtr         ' Stylus radii
        Public modelPoints As IntPtr        ' i, j, k
        Public surfaceNormals As IntPtr     ' x, y, z
        Public pointErrors As IntPtr        ' Point errors (only active in "locked" iterative mode)
    End Structure

    <DllImport(DllName, EntryPoint:="BestFit_Calculate", CallingConvention:=CallingConvention.Cdecl)>
    Public Function BestFit_Calculate(ByVal model As IntPtr, ByRef params As BestFitCalculateParams) As CADError
    End Function

    ''' <summary>
    ''' Builds BestFitCalculateParams from managed arrays: each array goes through Pin, so Nothing
    ''' or empty arrays are sent as IntPtr.Zero, and numFeatures is featureFaceMap.Length or 0 when
    ''' it is Nothing; a featureFaceMap of 4 entries gives numFeatures = 4.
    ''' </summary>
    Public Function BestFit_Calculate(ByVal model As IntPtr, ByVal mode As Integer, ByVal featureFaceMap() As Integer, ByVal faceIds() As Integer, ByVal featurePointsMap() As Integer, ByVal dataPoints() As Velvovex.GlobalTypes.CoOrdinate, ByVal approachVectors() As Velvovex.GlobalTypes.CoOrdinate, ByVal stylusRads() As Double, ByVal featureDataPointWeights() As Double, ByVal timeout As UInt32, ByVal callback As PointsFitCallback) As CADError
        ' Gathers every handle made by Pin, so the Finally block releases all of them, including
        ' ones made before a later step threw.
        Dim [handles] As New List(Of GCHandle)
        Try
            Dim params As New BestFitCalculateParams()
            params.mode = mode
            params.numFeatures = If(featureFaceMap Is Nothing, 0, featureFaceMap.Length)
            params.featureFaceMap = Pin(featureFaceMap, [handles])
            params.faceIds = Pin(faceIds, [handles])
            params.featurePointsMap = Pin(featurePointsMap, [handles])
            params.dataPoints = Pin(dataPoints, [handles])
            params.approachVectors = Pin(approachVectors, [handles])
            params.stylusRads = Pin(stylusRads, [handles])
            params.featureDataPointWeights = Pin(featureDataPointWeights, [handles])
            params.timeout = timeout
            params.callback = callback

            ' Returning inside Try still runs Finally, so the arrays stay pinned exactly for the
            ' duration of the native call.
            Return BestFit_Calculate(model, params)
        Finally
            For Each h As GCHandle In [handles]
                If h.IsAllocated Then h.Free()
            Next
        End Try
    End Function

    <DllImport(DllName, EntryPoint:="BestFit_GetOutcome", CallingConvention:=CallingConvention.Cdecl)>
    Public Sub BestFit_GetOutcome(ByVal model As IntPtr, ByRef outcome As BestFitOutcome)
    End Sub

    <DllImport(DllName, EntryPoint:="BestFit_GetPointResults", CallingConvention:=CallingConvention.Cdecl)>
    Public Function BestFit_GetPointResults(ByVal model As IntPtr, ByRef results As BestFitPointResults) As CADError
    End Function

    ''' <summary>
    ''' Pins the six caller arrays and passes their addresses, so the native side reads and writes
    ''' the caller's own storage in place for the duration of the call; Nothing or empty arrays are
    ''' sent as IntPtr.Zero.
    ''' </summary>
    Public Function BestFit_GetPointResults(ByVal model As IntPtr, ByVal points() As Velvovex.GlobalTypes.CoOrdinate, ByVal approachVectors() As Velvovex.GlobalTypes.CoOrdinate, ByVal stylusRads() As Double, ByVal modelPoints() As Velvovex.GlobalTypes.CoOrdinate, ByVal surfaceNormals() As Velvovex.GlobalTypes.CoOrdinate, ByVal pointErrors() As Double) As CADError
        Dim [handles] As New List(Of GCHandle)
        Try
            Dim params As New BestFitPointResults()
            params.points = Pin(points, [handles])
            params.approachVectors = Pin(approachVectors, [handles])
            params.stylusRads = Pin(stylusRads, [handles])
            params.modelPoints = Pin(modelPoints, [handles])
            params.surfaceNormals = Pin(surfaceNormals, [handles])
            params.pointErrors = Pin(pointErrors, [handles])

            ' The structure of pointers is passed ByRef; all handles are freed in Finally once the
            ' native call has returned.
            Return BestFit_GetPointResults(model, params)
        Finally
            For Each h As GCHandle In [handles]
                If h.IsAllocated Then h.Free()
            Next
        End Try
    End Function

    ''' <summary>
    ''' Takes Array so one helper serves Integer, Double and CoOrdinate arrays alike; each pin is
    ''' added to the caller's list and must be freed by the caller.
    ''' </summary>
    Private Function Pin(ByVal arr As Array, ByVal pinnedObjects As List(Of GCHandle)) As IntPtr
        ' Empty arrays are not pinned, so native code receives the same null pointer for empty and
        ' missing data.
        If arr Is Nothing OrElse arr.Length = 0 Then Return IntPtr.Zero

        Dim handle As GCHandle = GCHandle.Alloc(arr, GCHandleType.Pinned)
        ' Recorded before the address is returned, so the caller's Finally block can release it
        ' even if a later Pin call fails.
        pinnedObjects.Add(handle)
        Return handle.AddrOfPinnedObject()
    End Function
#End Region

#Region "StringUtils"
    Public Function ToUtf8Bytes(s As String) As Byte()
        Dim byteString As Byte() = System.Text.Encoding.UTF8.GetBytes(s)
        ' ReDim Preserve with the old Length as the new upper bound grows the array by one
        ' element, which defaults to 0, giving a zero-terminated byte string; "abc" becomes 4
        ' bytes with the last one 0.
        ReDim Preserve byteString(byteString.Length)
        Return byteString
    End Function
#End Region

End Module
