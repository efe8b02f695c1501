Module modAbilitaPulsanteChiudi
    ' Abilita / Disabilita il pulsante Chiudi finestra di un Form

    Private Enum ClassLongFlags As Integer
        GCLP_MENUNAME = (-8)
        GCLP_HBRBACKGROUND = (-10)
        GCLP_HCURSOR = (-12)
        GCLP_HICON = (-14)
        GCLP_HMODULE = (-16)
        GCL_CBWNDEXTRA = (-18)
        GCL_CBCLSEXTRA = (-20)
        GCLP_WNDPROC = (-24)
        GCL_STYLE = (-26)
        GCLP_HICONSM = (-34)
        GCW_ATOM = (-32)
    End Enum

    Private Declare Function SetClassLongPtr32 Lib "user32.dll" Alias "SetClassLong" _
        (ByVal hWnd As System.Runtime.InteropServices.HandleRef, _
        ByVal nIndex As Integer, _
        ByVal dwNewLong As UInteger) As UInteger

    Private Declare Function SetClassLongPtr64 Lib "user32.dll" Alias "SetClassLongPtr" _
        (ByVal hWnd As System.Runtime.InteropServices.HandleRef, _
        ByVal nIndex As Integer, _
        ByVal dwNewLong As IntPtr) As IntPtr

    Private Function SetClassLong(ByVal hWnd As System.Runtime.InteropServices.HandleRef, _
                                  ByVal nIndex As Integer, _
                                  ByVal dwNewLong As IntPtr) As IntPtr
        ' IntPtr.Size is 8 in a 64-bit process, where user32 exports SetClassLongPtr; a 32-bit
        ' user32 has only SetClassLong.
        If IntPtr.Size > 4 Then
            Return SetClassLongPtr64(hWnd, nIndex, dwNewLong)
        Else
            Return New IntPtr(SetClassLongPtr32(hWnd, nIndex, CUInt(dwNewLong.ToInt32())))
        End If
    End Function

    Friend Sub DisableCloseButton(ByVal Form As Form, ByVal Cp As CreateParams)
        Dim hWnd As New System.Runtime.InteropServices.HandleRef(Nothing, Form.Handle)
        Const CS_NOCLOSE As Integer = &H200  'Define the constant values for egnabling and disabling
        Dim wlp As IntPtr
        ' CS_NOCLOSE is a class style, so the close button goes for every window of this window
        ' class, not just this form.
        Cp.ClassStyle = Cp.ClassStyle Or CS_NOCLOSE 'Set the return value  Or CS_NOCLOSE
        ' The whole class style is overwritten with Cp.ClassStyle, so Cp must already hold every
        ' other style bit that should stay.
        wlp = New IntPtr(Cp.ClassStyle) 'Create the return value
        SetClassLong(hWnd, ClassLongFlags.GCL_STYLE, wlp) 'Call the function to disable the close button
    End Sub

    Friend Sub EnableCloseButton(ByVal Form As Form, ByVal Cp As CreateParams)
        Dim hWnd As New System.Runtime.InteropServices.HandleRef(Nothing, Form.Handle)
        Const CS_NOCLOSE As Integer = &H200 ' disable close
        Dim wlp As IntPtr
        ' Only the CS_NOCLOSE bit is cleared; the rest of Cp.ClassStyle is written back as the new
        ' class style.
        Cp.ClassStyle = Cp.ClassStyle And Not CS_NOCLOSE 'Set the return value
        wlp = New IntPtr(Cp.ClassStyle) 'Create the return value
        SetClassLong(hWnd, ClassLongFlags.GCL_STYLE, wlp) 'Call the function to enable the close button
    End Sub


End Module
