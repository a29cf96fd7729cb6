''' <summary>
''' Handles mouse navigation for a Teigha drawing shown in a panel. The host form passes its own
''' device, panel and drag state by reference, so those variables live in the form and are updated
''' here. A middle-button press records the start point and raises the dolly flag. Mouse moves then
''' pan by the delta since the last point, and a middle-button release clears the flag. The wheel
''' zooms around the cursor, and every view change resizes the device to the panel and asks the main
''' form to redraw. Changing the layout rebuilds the graphics for the newly selected layout.
''' </summary>
Public Class Class_DRANERO_Navigation_Plan
    Implements IDisposable

    Private disposed As Boolean = False
    ''' <summary>
    ''' This handle wraps IntPtr.Zero with ownership set, and it is the only thing Dispose releases.
    ''' </summary>
    Private handle As System.Runtime.InteropServices.SafeHandle = New Microsoft.Win32.SafeHandles.SafeFileHandle(IntPtr.Zero, True)

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The disposed flag makes repeated Dispose calls do nothing after the first.
        If disposed Then
            Return
        End If

        If disposing Then
            handle.Dispose()
        End If

        disposed = True
    End Sub


    Public Sub Form_MouseWheel(ByRef MYform As Object, ByRef hDevice As Teigha.GraphicsSystem.LayoutHelperDevice, ByRef Panel1 As Panel, ByVal e As System.Windows.Forms.MouseEventArgs)


        If Not hDevice Is Nothing Then

            Using aView As Teigha.GraphicsSystem.View = hDevice.ActiveView

                'Define a new pointF that has the coords of mouse at center of device
                Dim pt As Teigha.Geometry.Point3d = aView.Position
                ' Mapping the view position into device pixels gives the screen point of the view
                ' centre. Subtracting it from the mouse gives the cursor's offset from the centre;
                ' for example, centre (400,300) and mouse (450,280) give (50,-20).
                pt = pt.TransformBy(aView.WorldToDeviceMatrix)
                Dim pointX As Integer = CInt(pt.X)
                Dim pointY As Integer = CInt(pt.Y)
                pointX = e.X - pointX
                pointY = e.Y - pointY
                'Set device to screen position of mouse
                Dim deviceBounds As System.Drawing.Rectangle = Panel1.Bounds
                hDevice.OnSize(deviceBounds)
                ' dolly negates its arguments, so this shifts the view by the cursor offset and
                ' brings the cursor point to the centre. The zoom (factor 1/0.9 for wheel up, 0.9
                ' for wheel down) then happens about that point, and the second dolly shifts it
                ' back.
                dolly(aView, -pointX, -pointY)

                'Use this to zoom or do whatever you want to the view
                aView.Zoom(If(e.Delta > 0, 1 / 0.9, 0.9))
                'Return the object to original position, using vector of CURRENT screen coordinates again
                dolly(aView, pointX, pointY) '<== original MouseEventArgs Args to Dolly. Reason, is because the device has already been set to zoom

                ' MYform is typed Object, so Invalidate is late-bound and the passed form must
                ' expose that member at run time.
                MYform.Invalidate()

                Form_DRANERO_BrasaNix.Only_Update_dessin()

            End Using
        End If

    End Sub

    ''' <summary>
    ''' Turns a pixel delta into a world-space move. The vector is negated, then taken through the
    ''' inverse of the screen-times-projection matrix, so a shift measured in device pixels becomes
    ''' a displacement in drawing coordinates.
    ''' </summary>
    Private Sub dolly(ByVal pView As Teigha.GraphicsSystem.View, ByVal x As Integer, ByVal y As Integer)
        ' convert to WCS coordinates and calc move vector
        Dim ptDelta As New Teigha.Geometry.Vector3d((x * -1), (y * -1), 0)
        ptDelta = ptDelta.TransformBy((pView.ScreenMatrix * pView.ProjectionMatrix).Inverse())
        pView.Dolly(ptDelta)
    End Sub

    Public Sub panel1_MouseMove(ByRef hDevice As Teigha.GraphicsSystem.LayoutHelperDevice, ByRef Panel1 As Panel, ByRef startSelPoint As Teigha.Geometry.Point2d, ByRef bDolly As Boolean, ByRef e As System.Windows.Forms.MouseEventArgs)

        If Not hDevice Is Nothing Then
            ' Panning only happens between a middle-button MouseDown, which sets bDolly, and the
            ' matching MouseUp.
            If bDolly Then
                Using aView As Teigha.GraphicsSystem.View = hDevice.ActiveView

                    Dim deviceBounds As System.Drawing.Rectangle = Panel1.Bounds
                    hDevice.OnSize(deviceBounds)

                    dolly(aView, e.X - startSelPoint.X, e.Y - startSelPoint.Y)

                    ' Advancing the start point after each move makes every pan incremental. For
                    ' example, a start of (100,100) and a mouse at (110,105) pan by (10,5), and
                    ' (110,105) becomes the new start; without this, deltas would be measured from
                    ' the press point and re-applied on every move.
                    startSelPoint = New Teigha.Geometry.Point2d(e.X, e.Y)

                    Form_DRANERO_BrasaNix.Only_Update_dessin()

                End Using
            End If
        End If

    End Sub

    Public Sub panel1_MouseDown(ByRef hDevice As Teigha.GraphicsSystem.LayoutHelperDevice, ByRef startSelPoint As Teigha.Geometry.Point2d, ByRef bDolly As Boolean, ByRef e As System.Windows.Forms.MouseEventArgs)

        If Not hDevice Is Nothing Then
            If e.Button = Windows.Forms.MouseButtons.Middle Then
                startSelPoint = New Teigha.Geometry.Point2d(e.X, e.Y)
                bDolly = True
            End If
        End If

    End Sub

    Public Sub panel1_MouseUp(ByRef hDevice As Teigha.GraphicsSystem.LayoutHelperDevice, ByRef bDolly As Boolean, ByRef e As System.Windows.Forms.MouseEventArgs, Optional ByRef endSelPoint As Teigha.Geometry.Point2d = Nothing)

        If Not hDevice Is Nothing Then

            ' Any button other than the middle one records endSelPoint. When the optional argument
            ' is omitted, that assignment goes nowhere the caller can see.
            If e.Button = Windows.Forms.MouseButtons.Middle Then
                bDolly = False
            Else

                endSelPoint = New Teigha.Geometry.Point2d(e.X, e.Y)

            End If

        End If

    End Sub

    Public Sub panel1_Click(ByRef MYform As Object, ByRef Panel1 As Panel, ByVal e As System.EventArgs)
        ' Giving the panel focus lets it receive keyboard and mouse-wheel input after a click.
        MYform.ActiveControl = Panel1
        Panel1.Focus()
    End Sub

    Public Sub Changement_presentation_ToolStripComboBox(ByRef db As Teigha.DatabaseServices.Database, ByRef hDevice As Teigha.GraphicsSystem.LayoutHelperDevice, ByRef Panel1 As Panel, ByVal ToolStripComboBox_Liste_presentation As ToolStripComboBox)

        Try

            Dim layoutMgr As Teigha.DatabaseServices.LayoutManager = Teigha.DatabaseServices.LayoutManager.Current
            ' The layout is switched by the name shown in the combo box. The graphics are then
            ' reinitialised through hDevice by reference, and the first view is made active.
            layoutMgr.CurrentLayout = ToolStripComboBox_Liste_presentation.Text

            Using DRANERO_Teigha_Affichage1 As New Class_DRANERO_Teigha
                DRANERO_Teigha_Affichage1.initializeGraphics(Panel1, db, hDevice)
            End Using

            ' The inner Try keeps the layout switch and the reinitialisation in place even if
            ' activating view 0 fails. The outer Try stops any error from reaching the caller.
            Try
                hDevice.MakeViewActive(hDevice.ViewAt(0))
            Catch

            End Try

        Catch

        End Try

    End Sub

End Class
