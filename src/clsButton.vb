Friend Class clsButton
    Private mp_oForm As System.Windows.Forms.Form 'Creating a private variable to hold the form object
    Private mp_oCRF As clsReversibleFrames 'Creating a private variable to hold the reversible frames object

    'Private variables to store the button coordinates and size
    Private mp_lX1 As Integer
    Private mp_lY1 As Integer
    Private mp_lWidth As Integer
    Private mp_lHeight As Integer

    Friend Event Click(ByVal sender As Object)

    Friend Sub New(ByVal X1 As Integer, ByVal Y1 As Integer, ByVal lWidth As Integer, ByVal lHeight As Integer, ByVal oForm As System.Windows.Forms.Form, ByVal oCRF As clsReversibleFrames, ByVal oButtons As System.Collections.ArrayList)
        mp_lX1 = X1
        mp_lY1 = Y1
        mp_lWidth = lWidth
        mp_lHeight = lHeight
        mp_oForm = oForm
        mp_oCRF = oCRF
        oButtons.Add(Me)
    End Sub

    ''' <summary>
    ''' Function that checks whether the mouse event happened within the button. 
    ''' </summary>
    ''' <remarks>
    '''	26-JUN-2017: Initial version created (based on VB6 code)
    ''' </remarks>
    Friend Sub MouseAction(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal lMouseAction As Globals.E_MOUSEACTIONS)
        If e.X >= mp_lX1 And e.X <= mp_lX1 + mp_lWidth Then
            If e.Y >= mp_lY1 And e.Y <= mp_lY1 + mp_lHeight Then
                If lMouseAction = Globals.E_MOUSEACTIONS.MA_HOVER Then
                    mp_oCRF.DrawReversibleFrame(mp_lX1, mp_lY1, mp_lWidth, mp_lHeight)
                ElseIf lMouseAction = Globals.E_MOUSEACTIONS.MA_CLICK Then
                    mp_oCRF.ForceEraseReversibleFrames()
                    RaiseEvent Click(Me)
                End If
            End If
        End If
    End Sub
End Class
