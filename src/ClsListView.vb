' Creates detail-view list views with full-row selection, a 500 by 300 size and the shared
' inmatning font and color, placed on one host form. A right click on the Referens, RefText,
' RefGard or RefWeb forms goes to Referens_TaBort. A double click on any host goes to
' ListView_DoubleClick.
Imports System.Windows.Forms

Public Class ClsListView
    Inherits CollectionBase

    Private ReadOnly HostForm As Form

    Public Function AddNewListView () As ListView
        On Error Resume Next
        Dim LbleO As new ListView() 
        List.Add(LbleO)
        HostForm.Controls.Add(LbleO)
        AddHandler LbleO.MouseDoubleClick, AddressOf MouseDoubleClickHandler
        AddHandler LbleO.MouseClick, AddressOf MouseClickHandler
        If inmatningsFont Is Nothing Then 
            LbleO.Font = defaultFont
        Else
            LbleO.Font = inmatningsFont
        End If
        ' As in the label collections, the color applies only when it differs from the default
        ' Color value.
        If inmatningsFontColor = Nothing = False then LbleO.ForeColor = inmatningsFontColor
        LbleO.Width = 500
        LbleO.Height = 300
        LbleO.View = View.Details
        LbleO.FullRowSelect = True
        Return LbleO
    End Function

    Public Sub New( host As Form)
        HostForm = host 
        AddNewListView()
    End Sub

    Default Public ReadOnly Property Item ( Index  As Integer) As ListView
        Get
            Return DirectCast(List(Index),ListView)    
        End Get
    End Property

    Public Sub MouseClickHandler (sender As Object, e As MouseEventArgs)
        Dim art As Form = DirectCast(DirectCast(sender, ListView).Parent, Form)
        If art Is Referens Or art Is RefText Or art Is RefGard Or art Is RefWeb Then
            If e.Button = MouseButtons.Right Then
                ' Left and middle clicks, and clicks on other forms, do nothing here.
                Referens_TaBort(art)
            End If
        End If
    End Sub

    Public Sub MouseDoubleClickHandler (sender As Object, e As MouseEventArgs)
        Dim lista As ListView = DirectCast(sender, ListView)
        Dim art As Form = DirectCast(lista.Parent, Form)
        ' The parent form takes focus before ListView_DoubleClick receives the list and the
        ' pressed button.
        art.Focus()
        ListView_DoubleClick(art, lista, e.Button)
    End Sub

End Class
