''' <summary>
''' Lets code veto a list view selection before it happens. ListViewEx intercepts the item-changing
''' notification that Windows Forms reflects back to the control. When an item is about to become
''' selected, it wraps the item index in ItemChangingEventArgs and raises SelectedIndexChanging, and
''' a handler that sets Cancel stops the selection.
''' </summary>
Public Class ItemChangingEventArgs
    Inherits System.ComponentModel.CancelEventArgs

    Private ReadOnly m_index As Integer

    Public Sub New(ByVal index As Integer)
        m_index = index
    End Sub

    Public ReadOnly Property Index() As Integer
        Get
            Return m_index
        End Get
    End Property
End Class

Public Class ListViewEx
    Inherits ListView

    Public Const WM_USER As Integer = &H400
    Public Const WM_NOTIFY As Integer = &H4E

    'Get value by using ctrl, messagebox. E.g. in ProjectManagement: Messagebox.Show(WM_NOTIFY)
    Public Const OCM__BASE As Integer = (WM_USER + &H1C00)
    ''' <summary>
    ''' 0x400 + 0x1C00 + 0x4E gives 0x204E, the message number a WM_NOTIFY carries once it is
    ''' reflected to the control that sent it.
    ''' </summary>
    Public Const OCM_NOTIFY As Integer = (OCM__BASE + WM_NOTIFY)
    Public Const LVN_FIRST As Integer = (0 - 100)
    Public Const LVN_ITEMCHANGING As Integer = (LVN_FIRST + 0)
    Public Const LVIF_STATE As Integer = &H8
    Public Const LVIS_SELECTED As Integer = &H2

    Public Structure NMHDR
        Public hwndFrom As IntPtr
        Public idFrom As IntPtr
        Public code As Integer
    End Structure

    Public Structure POINT
        Public x As Integer
        Public y As Integer
    End Structure

    ''' <summary>
    ''' Field order follows the native NMLISTVIEW layout, because GetLParam copies the message
    ''' memory into these fields in sequence.
    ''' </summary>
    Public Structure NMLISTVIEW
        Public hdr As NMHDR
        Public iItem As Integer
        Public iSubItem As Integer
        Public uNewState As Integer
        Public uOldState As Integer
        Public uChanged As Integer
        Public ptAction As POINT
        Public lParam As IntPtr
    End Structure

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = OCM_NOTIFY Then
            Dim hdr As NMHDR = CType(m.GetLParam(GetType(NMHDR)), NMHDR)

            If hdr.code = LVN_ITEMCHANGING Then
                Dim lvn As NMLISTVIEW = CType(m.GetLParam(GetType(NMLISTVIEW)), NMLISTVIEW)

                'Item changed to selected.
                If (lvn.uChanged And LVIF_STATE) <> 0 Then
                    ' Only the new state is tested, so any change that leaves the item selected
                    ' raises the event, while deselections never do.
                    If (lvn.uNewState And LVIS_SELECTED) <> 0 Then
                        Dim e As New ItemChangingEventArgs(lvn.iItem)

                        'Fire event (Using OnEvent() convention)
                        OnSelectedIndexChanging(e)

                        'Evaluate if they want to cancel
                        If e.Cancel = True Then
                            ' A nonzero result makes the list view refuse the change, and
                            ' returning here keeps the base handler from processing the message.
                            m.Result = New System.IntPtr(1)
                            Return
                        End If
                    End If
                End If
            End If
        End If

        MyBase.WndProc(m)
    End Sub

    Public Event SelectedIndexChanging(ByVal sender As Object, ByVal e As ItemChangingEventArgs)

    Protected Overridable Sub OnSelectedIndexChanging(ByVal e As ItemChangingEventArgs)
        RaiseEvent SelectedIndexChanging(Me, e)
    End Sub

End Class
