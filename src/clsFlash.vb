''' <summary>
''' Flashes a newly added row: each tick of its timer swaps the row's back colour between the flash
''' colour and the list colour, and after a few ticks the row keeps the list colour and the timer
''' stops. The timer ticks on a pool thread, so the row is changed on the list's UI thread.
''' </summary>
Public Class clsFlash
    Private Const FLASH_TIMES As Integer = 6
    Private oItem As ListViewItem
    Private oBgColor As Color
    Private oFlashColor As Color
    Private intCount As Integer = 0

    Public Sub New(ByVal lvi As ListViewItem, ByVal bgColor As Color, ByVal flashColor As Color)
        oItem = lvi
        oBgColor = bgColor
        oFlashColor = flashColor
    End Sub

    Public Sub ActiveFlash(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        Try
            intCount += 1
            If intCount >= FLASH_TIMES OrElse oItem Is Nothing OrElse oItem.ListView Is Nothing Then
                CType(sender, System.Timers.Timer).Stop()
                CType(sender, System.Timers.Timer).Dispose()
            End If
            If oItem Is Nothing OrElse oItem.ListView Is Nothing OrElse Not oItem.ListView.IsHandleCreated Then Exit Sub
            Dim oColor As Color = IIf(intCount Mod 2 = 1 AndAlso intCount < FLASH_TIMES, oFlashColor, oBgColor)
            oItem.ListView.BeginInvoke(New MethodInvoker(Sub() oItem.BackColor = oColor))
        Catch ex As Exception
        End Try
    End Sub
End Class

''' <summary>
''' The broker and order log lists flash their new rows the same way.
''' </summary>
Public Class clsFlashActive
    Inherits clsFlash

    Public Sub New(ByVal lvi As ListViewItem, ByVal bgColor As Color, ByVal flashColor As Color)
        MyBase.New(lvi, bgColor, flashColor)
    End Sub
End Class
