Imports System.Runtime.InteropServices

''' <summary>
''' IDisposable class for displaying form-related cursors.
''' </summary>
Public Class CHourGlass
    Implements IDisposable

    Private ReadOnly _formInstance As Form
    Private Shared _instanceCounter As Integer

    <DllImport("user32.dll", EntryPoint:="SendMessage")>
    Private Shared Function SendMessage(hWnd As IntPtr, msg As Integer, wp As IntPtr, lp As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Creates a new hourglass cursor instance instance and sets its state enabled.
    ''' </summary>
    ''' <param name="pFormInstance">Form instance</param>
    ''' <remarks>Instantiation an IDisposable class must be enclosed in a using block</remarks>
    Public Sub New(pFormInstance As Form)
        _formInstance = pFormInstance
        _instanceCounter += 1
        Enabled = True
    End Sub

    ''' <summary>
    ''' Reset cursor.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _instanceCounter -= 1
        Enabled = False
    End Sub

    ''' <summary>
    ''' Get/set cursor state.
    ''' </summary>
    Public Property Enabled As Boolean
        Get
            Return _formInstance.UseWaitCursor
        End Get
        Set(value As Boolean)
            If _formInstance IsNot Nothing AndAlso Enabled <> value Then
                If Not Application.UseWaitCursor OrElse value Then
                    If value OrElse _instanceCounter <= 0 Then
                        _formInstance.UseWaitCursor = value
                        If _formInstance.InvokeRequired Then
                            _formInstance.BeginInvoke(New Action(Sub()
                                                                     If _formInstance.Handle <> IntPtr.Zero Then
                                                                         SendMessage(_formInstance.Handle, &H20, _formInstance.Handle, New IntPtr(1))
                                                                     End If
                                                                 End Sub))
                            Return
                        End If
                        If _formInstance.Handle <> IntPtr.Zero Then
                            SendMessage(_formInstance.Handle, &H20, _formInstance.Handle, New IntPtr(1))
                        End If
                    End If
                End If
            End If
        End Set
    End Property
End Class
