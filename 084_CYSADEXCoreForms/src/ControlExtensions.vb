Imports System.Drawing.Drawing2D
Imports CYSADEX.Core.Extensions
Imports NLog

<CYSADEX.Core.Extensions.HideModuleName>
Public Module ControlExtensions

    ''' <summary>
    ''' The logger is named after the module's full type name.
    ''' </summary>
    Private ReadOnly Log As ILogger = LogManager.GetLogger(GetType(ControlExtensions).FullName)
    Private ReadOnly LogType As String = "ControlExtensions"



#Region " API / Win32 Stuff "


    ''' <summary>
    ''' Win32 lets only one window be locked at a time, and passing IntPtr.Zero unlocks it.
    ''' LockFormUpdate relies on this.
    ''' </summary>
    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Function LockWindowUpdate(hWndLock As IntPtr) As Boolean

    End Function

    <Runtime.InteropServices.DllImport("user32.dll", CharSet:=Runtime.InteropServices.CharSet.Auto)>
    Private Function GetScrollPos(hWnd As IntPtr, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.I4)> nBar As SBOrientation) As Integer

    End Function

    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Function SetScrollPos(hWnd As IntPtr, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.I4)> nBar As SBOrientation, nPos As Integer, bRedraw As Boolean) As Integer
    End Function

    ''' <summary>
    ''' These values are the Win32 nBar codes for the horizontal and vertical scroll bar.
    ''' </summary>
    Private Enum SBOrientation As Integer
        SB_HORZ = 0
        SB_VERT = 1
    End Enum


#End Region

    ''' <summary>
    ''' Current position of AutoScroll panel
    ''' </summary>
    ''' <returns></returns>
    <Runtime.CompilerServices.Extension> Public Function GetScrollPosition(self As Control) As Point
        ' Reading Handle creates the window handle if it does not exist yet. X comes from the
        ' horizontal bar and Y from the vertical bar.
        Return New Point(GetScrollPos(self.Handle, SBOrientation.SB_HORZ), GetScrollPos(self.Handle, SBOrientation.SB_VERT))
    End Function

    ''' <summary>
    ''' Set scroll bars on AutoScroll panel at specific location
    ''' </summary>
    ''' <param name="position">Desired position X, and Y</param>
    <Runtime.CompilerServices.Extension> Public Sub SetScrollPosition(self As Control, position As Point)
        ' The horizontal bar is set before the vertical one. Each call repaints its bar because
        ' bRedraw is True.
        SetScrollPos(self.Handle, SBOrientation.SB_HORZ, position.X, True)
        SetScrollPos(self.Handle, SBOrientation.SB_VERT, position.Y, True)
    End Sub

    ''' <summary>
    ''' Removes/destroys any controls on the control and all children controls
    ''' </summary>
    ''' <param name="self"></param>
    <Runtime.CompilerServices.Extension> Public Sub DestroyContent(self As Control)
        ' Any failure is logged and swallowed, so callers never receive an exception from
        ' teardown.
        Try

            ' A Nothing control does nothing, and a read-only Controls collection is left
            ' untouched.
            If self IsNot Nothing AndAlso Not self.Controls.IsReadOnly Then
                For Each child In self.Controls.OfType(Of Control)().ToList()
                    Try
                        ' Each child is emptied depth-first before the child itself is disposed.
                        DestroyContent(child)
                        child.Dispose()
                    Catch ex As Exception
                        ' A failing child is logged and the loop continues with the next child.
                        Log.Error(ex)
                    End Try
                Next

                ' The type check is exact, so only SplitContainerControl itself keeps its
                ' Controls. Subclasses of it are still cleared.
                If Not self.GetType().Equals(GetType(DevExpress.XtraEditors.SplitContainerControl)) Then
                    self.Controls.Clear()
                End If
            End If
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Finds parent of given type
    ''' </summary>
    ''' <typeparam name="T">Parent must be inheretent from this control</typeparam>
    ''' <param name="self"></param>
    ''' <returns></returns>
    <Runtime.CompilerServices.Extension> Public Function GetParent(Of T As Control)(self As Control) As T
        ' The control itself is never tested. The search climbs ancestors and returns Nothing when
        ' none is of type T.
        If self.Parent IsNot Nothing Then
            If TypeOf (self.Parent) Is T Then
                Return CType(self.Parent, T)
            Else
                Return GetParent(Of T)(self.Parent)
            End If
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Turns on/off MDI form updating to reduce flicker
    ''' </summary>
    ''' <param name="self">Form to lock (usually it's an MDI parent)</param>
    ''' <param name="lock">Turn on or off</param>
    <Runtime.CompilerServices.Extension> Public Sub LockFormUpdate(self As Control, [lock] As Boolean)
        ' When lock is False, the handle stays Zero, which releases any current lock.
        Dim handle As IntPtr = IntPtr.Zero
        If [lock] Then
            handle = self.Handle

            ' The lock target is the MDI parent when the form is an MDI child, otherwise the
            ' containing form, and the control itself when it has no form.
            Dim f As Form = self.FindForm()
            If f IsNot Nothing Then
                If f.IsMdiChild Then
                    f = f.MdiParent
                End If
                handle = f.Handle
            End If
        End If

        LockWindowUpdate(handle)
    End Sub

    ''' <summary>
    ''' Executes an action on all child controls which match the type of the action's argument
    ''' </summary>
    ''' <typeparam name="T">Type of the control</typeparam>
    ''' <param name="self"></param>
    ''' <param name="action">Action with the control</param>
    <Runtime.CompilerServices.Extension> Public Sub LoopControls(Of T As Control)(self As Control, action As Action(Of T))
        ' The walk is depth-first and pre-order. It also descends into matching controls, so
        ' nested matches get the action too.
        For Each c In self.Controls.OfType(Of Control)()
            Dim t1 As T = TryCast(c, T)
            If (t1 IsNot Nothing) Then
                action(t1)
            End If
            LoopControls(c, action)
        Next


    End Sub

    <Runtime.CompilerServices.Extension> Public Function GetChildControlsOfType(Of T As Control)(self As Control) As List(Of T)
        Dim out As List(Of T) = New List(Of T)()

        ' Unlike LoopControls, this does not descend into a matching control. A T nested inside
        ' another T is not returned.
        For Each c In self.Controls.OfType(Of Control)()
            If (TypeOf (c) Is T) Then
                out.Add(CType(c, T))
            Else
                out.AddRange(GetChildControlsOfType(Of T)(c))
            End If
        Next

        Return out
    End Function



#Region "Font measuring"

    ''' <summary>
    ''' Measures text with control's font
    ''' </summary>
    ''' <param name="self"></param>
    ''' <param name="text"></param>
    ''' <returns></returns>
    <Runtime.CompilerServices.Extension> Public Function MeasureString(self As Control, text As String) As SizeF
        ' A new Graphics is created on every call, and the control's Font is used.
        Using g As Graphics = self.CreateGraphics()
            Return g.MeasureString(text, self.Font)
        End Using
    End Function

    ''' <summary>
    ''' Measures control's text
    ''' </summary>
    ''' <param name="self"></param>
    ''' <returns></returns>
    <Runtime.CompilerServices.Extension> Public Function MeasureString(self As Control) As SizeF
        Using g As Graphics = self.CreateGraphics()
            Return g.MeasureString(self.Text, self.Font)
        End Using
    End Function

    <Runtime.CompilerServices.Extension> Public Function MeasureString(self As Control, text As String, maxWidth As Integer) As SizeF
        ' maxWidth is in pixels. Text wraps at that width, so the returned height covers every
        ' wrapped line.
        Using g As Graphics = self.CreateGraphics()
            Return g.MeasureString(text, self.Font, maxWidth)
        End Using
    End Function

    <Runtime.CompilerServices.Extension> Public Function MeasureString(self As Control, maxWidth As Integer) As SizeF
        Using g As Graphics = self.CreateGraphics()
            Return g.MeasureString(self.Text, self.Font, maxWidth)
        End Using
    End Function

#End Region

    ''' <summary>
    ''' Sets control's Padding property to fill the padded rectangle with an object of chosen ratio.
    ''' </summary>
    ''' <param name="self">Control defining the bounding rectangle</param>
    ''' <param name="width">Width of the ratio rectangle</param>
    ''' <param name="height">Height of the ratio rectangle</param>
    <Runtime.CompilerServices.Extension> Public Sub PadToRatio(self As Control, width As Integer, height As Integer)
        PadToRatio(self, New Size(width, height))
    End Sub

    <Runtime.CompilerServices.Extension> Public Sub PadToRatio(self As Control)
        ' Without a ratio, the padded area is fitted to a square.
        PadToRatio(self, New Size(1, 1))
    End Sub

    ''' <summary>
    ''' Sets control's Padding property to fill the padded rectangle with an object of chosen ratio.
    ''' </summary>
    ''' <param name="self">Control defining the bounding rectangle</param>
    ''' <param name="ratio">Size value determining the ratio of the fitted rectangle</param>
    <Runtime.CompilerServices.Extension> Public Sub PadToRatio(self As Control, ratio As Size)
        ' A zero or negative ratio is rejected before Padding is touched.
        If (ratio.Width <= 0 OrElse ratio.Height <= 0) Then Throw New ArgumentException("Parameter ratio of PadToFit needs to contain positive integral values.")
        Dim r As Rectangle = ratio.ZoomAndCenterInto(self.Size, 0).ToRectangle()
        ' Left and right both get r.Left, and top and bottom both get r.Top, so the fitted area
        ' stays centred. For example, r at (40, 0) gives padding 40, 0, 40, 0.
        Dim p As New Padding(r.Left, r.Top, r.Left, r.Top)
        self.Padding = p
    End Sub

    ''' <summary>
    ''' Gets the first child control that can receive focus.
    ''' </summary>
    ''' <param name="self">Parent control</param>
    ''' <returns>First child control that accepts focus</returns>
    <Runtime.CompilerServices.Extension> Public Function GetFocusableChild(self As Control) As Control
        ' Children are searched in Controls collection order, not tab order. The children of a
        ' focusable control are not searched. Returns Nothing when no control can take focus.
        For Each c In self.Controls.OfType(Of Control)()
            If (c.CanFocus) Then
                Return c
            Else
                Dim found As Control = GetFocusableChild(c)
                If found IsNot Nothing Then Return found
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Gets the first child control that can be selected.
    ''' </summary>
    ''' <param name="self">Parent control</param>
    ''' <returns>First child control that can be selected.</returns>
    <Runtime.CompilerServices.Extension> Public Function GetSelectableChild(self As Control) As Control
        ' Same search as GetFocusableChild, but tests CanSelect.
        For Each c In self.Controls.OfType(Of Control)()
            If (c.CanSelect) Then
                Return c
            Else
                Dim found As Control = GetSelectableChild(c)
                If found IsNot Nothing Then Return found
            End If
        Next

        Return Nothing
    End Function
End Module
