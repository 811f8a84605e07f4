Public Class clsReversibleFrames
    Private mp_aReversibleFrames As System.Collections.ArrayList 'Collection holding all drawn reversible frames
    Private mp_oForm As System.Windows.Forms.Form 'Creating a private variable to hold the form object
    Private mp_bEnabled As Boolean = False 'Functionality to draw reversible frames is turned off by default

    ''' <summary>
    ''' If functionality to draw reversible frames is turned off, don't draw any new reversible frames
    ''' </summary>
    ''' <remarks>
    '''	26-JUN-2017: Initial version created
    ''' </remarks>
    Public Property Enabled() As Boolean
        Get
            Return mp_bEnabled
        End Get
        Set(ByVal value As Boolean)
            mp_bEnabled = value
        End Set
    End Property

    ''' <param name="oForm">The form owning the reversible frames.</param>
    ''' <remarks>
    '''	26-JUN-2017: Initial version created
    ''' </remarks>
    Sub New(ByVal oForm As System.Windows.Forms.Form)
        'initialise reversible frame arraylist
        mp_aReversibleFrames = New System.Collections.ArrayList

        'assign the form to our module variable (allows us to convert client coordinates to screen coordinates)
        mp_oForm = oForm
    End Sub

    ''' <summary>
    ''' Draws a reversible frame around the given area, unless a frame is already shown.
    ''' </summary>
    ''' <remarks>
    '''	26-JUN-2017: Initial version created  (based on VB6 code)
    ''' </remarks>
    Public Sub DrawReversibleFrame(ByVal X1 As Integer, ByVal Y1 As Integer, ByVal lWidth As Integer, ByVal lHeight As Integer)
        Dim rectFrame As System.Drawing.Rectangle, rectBoundFrame As System.Drawing.Rectangle
        Dim FramePoint As System.Drawing.Point, BoundFramePoint As System.Drawing.Point
        Dim FrameSize As System.Drawing.Size

        'check whether functionality is enabled
        If mp_bEnabled = False Then Exit Sub

        'draw reversible frames
        rectFrame = New Rectangle(X1, Y1, lWidth, lHeight)
        'determine position of bounding rectangle in screen coordinates
        FramePoint = New System.Drawing.Point(rectFrame.X, rectFrame.Y)
        BoundFramePoint = mp_oForm.PointToScreen(FramePoint)
        'determine size of bounding rectangle:
        FrameSize = New System.Drawing.Size(rectFrame.Width, rectFrame.Height)
        'create bounding rectangle
        rectBoundFrame = New Rectangle(BoundFramePoint, FrameSize)
        'NOTE: the use of Me.RectangleToScreen(rectFrame) did NOT work!

        'ensure only one reversible frame at a time
        If mp_aReversibleFrames.Count = 0 Then
            System.Windows.Forms.ControlPaint.DrawReversibleFrame(rectBoundFrame, System.Drawing.Color.AliceBlue, System.Windows.Forms.FrameStyle.Thick)
            mp_aReversibleFrames.Add(rectFrame)
        End If
    End Sub

    ''' <summary>
    ''' Erases the drawn reversible frames unless the mouse is still within them.
    ''' </summary>
    ''' <remarks>
    '''	26-JUN-2017: Initial version created (based on VB6 code)
    ''' </remarks>
    Public Sub EraseReversibleFrames(ByVal X1 As Integer, ByVal Y1 As Integer)
        'Note: this function should only be called on MouseOver events, unless the button was left mouse down!

        Dim rectFrame As System.Drawing.Rectangle, rectBoundFrame As System.Drawing.Rectangle
        Dim FramePoint As System.Drawing.Point, BoundFramePoint As System.Drawing.Point
        Dim FrameSize As System.Drawing.Size, lIndex As Integer

        'check whether functionality is enabled
        If mp_bEnabled = False Then Exit Sub

        'erase any reversible frames:
        For lIndex = 0 To mp_aReversibleFrames.Count - 1
            'retrieve current reversible frame
            rectFrame = mp_aReversibleFrames.Item(lIndex)
            'determine position of bounding rectangle in screen coordinates
            FramePoint = New System.Drawing.Point(rectFrame.X, rectFrame.Y)
            BoundFramePoint = mp_oForm.PointToScreen(FramePoint)
            'determine size of bounding rectangle:
            FrameSize = New System.Drawing.Size(rectFrame.Width, rectFrame.Height)
            'create bounding rectangle
            rectBoundFrame = New Rectangle(BoundFramePoint, FrameSize)
            'NOTE: the use of Me.RectangleToScreen(rectFrame) did NOT work!

            'check whether this mouse event is still within the same frame? 
            'If it is, don't do anything
            If X1 >= rectFrame.X And X1 <= rectFrame.X + rectFrame.Width And Y1 >= rectFrame.Y And Y1 <= rectFrame.Y + rectFrame.Height Then
                'leave reversible frame alone!
                Continue For
            End If

            'erase reversible frame since left mouse over another area
            System.Windows.Forms.ControlPaint.DrawReversibleFrame(rectBoundFrame, System.Drawing.Color.AliceBlue, System.Windows.Forms.FrameStyle.Thick)

            'clear collection of reversible frames (should only hold ONE rectangle anyway!)
            mp_aReversibleFrames.Clear()
        Next lIndex
    End Sub

    ''' <summary>
    ''' Erases all drawn reversible frames.
    ''' </summary>
    ''' <remarks>
    '''	26-JUN-2017: Initial version created (based on VB6 code)
    ''' </remarks>
    Public Sub ForceEraseReversibleFrames()
        Dim rectFrame As System.Drawing.Rectangle, rectBoundFrame As System.Drawing.Rectangle
        Dim FramePoint As System.Drawing.Point, BoundFramePoint As System.Drawing.Point
        Dim FrameSize As System.Drawing.Size, lIndex As Integer

        'check whether functionality is enabled
        If mp_bEnabled = False Then Exit Sub

        'erase any reversible frames:
        For lIndex = 0 To mp_aReversibleFrames.Count - 1
            'retrieve current reversible frame
            rectFrame = mp_aReversibleFrames.Item(lIndex)
            'determine position of bounding rectangle in screen coordinates
            FramePoint = New System.Drawing.Point(rectFrame.X, rectFrame.Y)
            BoundFramePoint = mp_oForm.PointToScreen(FramePoint)
            'determine size of bounding rectangle:
            FrameSize = New System.Drawing.Size(rectFrame.Width, rectFrame.Height)
            'create bounding rectangle
            rectBoundFrame = New Rectangle(BoundFramePoint, FrameSize)
            'NOTE: the use of Me.RectangleToScreen(rectFrame) did NOT work!

            'erase reversible frame
            System.Windows.Forms.ControlPaint.DrawReversibleFrame(rectBoundFrame, System.Drawing.Color.AliceBlue, System.Windows.Forms.FrameStyle.Thick)
        Next lIndex

        'clear collection of reversible frames
        mp_aReversibleFrames.Clear()
    End Sub
End Class
