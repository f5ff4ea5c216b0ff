''' <summary>
''' A combo box that paints each entry itself, as an image from pImageList followed by the entry's
''' text. OnDrawItem treats every entry in Items as a clsComboBoxIconItem and decides whether its
''' icon can be shown. fPaintItem then does the drawing. An entry's icon index of -1
''' (enuIcons._NONE), or one at or beyond the image list's count, gives text only.
''' clsComboBoxIconItems is a typed list of such entries over CollectionBase.
''' </summary>
Public Class ComboBoxIcon
    Inherits System.Windows.Forms.ComboBox

    'ImageList ze wszystkimi obrazkami do wyświetlenia w combobox
    Friend pImageList As New System.Windows.Forms.ImageList

    Public Sub New()
        ' Owner drawing with a fixed item height is what makes the control call OnDrawItem for
        ' each entry; without it the default text rendering is used instead.
        DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        e.DrawBackground()
        e.DrawFocusRectangle()

        ' Index is -1 when there is no entry to draw, for example with nothing selected, so only
        ' background and focus rectangle appear.
        If e.Index <> -1 Then
            Dim ComboBoxIconItem As clsComboBoxIconItem = Items(e.Index)

            Try
                ' With 3 images, index 2 draws an icon but index 3 falls to text only; an
                ' exception while drawing is caught and the entry is drawn again as text only.
                If ComboBoxIconItem.pIconIndex <> -1 AndAlso _
                    pImageList.Images.Count > ComboBoxIconItem.pIconIndex Then
                    'rysowanie rekordu z ikoną
                    fPaintItem(ComboBoxIconItem, e, True)
                Else
                    'rysowanie rekordu bez ikony
                    fPaintItem(ComboBoxIconItem, e, False)
                End If

            Catch ex As Exception
                'rysowanie rekordu bez ikony w przypadku napotkania błędu
                fPaintItem(ComboBoxIconItem, e, False)
            End Try
        End If

        ' Called after the custom painting so DrawItem handlers still run on top of it.
        MyBase.OnDrawItem(e)
    End Sub

    ''' <summary>
    ''' The image is drawn at its own size at the top-left of the bounds, and the text is shifted
    ''' right by the image width, e.g. a 16-pixel image moves the text to Bounds.Left + 16.
    ''' </summary>
    Private Sub fPaintItem(ByRef ComboBoxIconItem As clsComboBoxIconItem, _
        ByRef e As System.Windows.Forms.DrawItemEventArgs, ByVal blnWithIcon As Boolean)

        If blnWithIcon Then
            Dim image As System.Drawing.Image = pImageList.Images(ComboBoxIconItem.pIconIndex)

            'rysowanie obrazka
            e.Graphics.DrawImage(image, _
                   New System.Drawing.Rectangle(e.Bounds.Left, e.Bounds.Top, image.Width, image.Height))

            'rysowanie opisu
            e.Graphics.DrawString(ComboBoxIconItem.pValue, _
                    e.Font, _
                    New System.Drawing.SolidBrush(e.ForeColor), _
                    e.Bounds.Left + image.Width, e.Bounds.Top)
        Else
            'rysowanie opisu
            e.Graphics.DrawString(ComboBoxIconItem.pValue, _
                    e.Font, _
                    New System.Drawing.SolidBrush(e.ForeColor), _
                    e.Bounds.Left, e.Bounds.Top)
        End If
    End Sub
End Class

''' <summary>
''' fAdd returns the position given by List.Add, and the indexer casts each stored object back to
''' clsComboBoxIconItem.
''' </summary>
Friend Class clsComboBoxIconItems
    Inherits System.Collections.CollectionBase

    'dodanie elementu do kolekcji
    Friend Function fAdd(ByVal Item As clsComboBoxIconItem) As Integer
        Return (List.Add(Item))
    End Function

    'Wskaźnik do kolekcji
    Default Friend Property pItem(ByVal intIndex As Integer) As clsComboBoxIconItem
        Get
            Return CType(List(intIndex), clsComboBoxIconItem)
        End Get
        Set(ByVal Value As clsComboBoxIconItem)
            List(intIndex) = Value
        End Set
    End Property
End Class

''' <summary>
''' Values are set only through the constructor and are read-only afterwards.
''' </summary>
Friend Class clsComboBoxIconItem
    Friend ReadOnly Property pID As Integer
        Get
            Return _pID
        End Get
    End Property
    Private _pID As Integer = 0

    Friend ReadOnly Property pValue As String
        Get
            Return _pValue
        End Get
    End Property
    Private _pValue As String = ""

    Friend ReadOnly Property pIconIndex As Integer
        Get
            Return _pIconIndex
        End Get
    End Property
    Private _pIconIndex As Integer = -1

    Friend Enum enuIcons
        _NONE = -1
    End Enum

    ''' <summary>
    ''' Leaving out the icon index stores -1, which OnDrawItem draws as text only.
    ''' </summary>
    Public Sub New(ByVal intID As Integer, ByVal strValue As String, _
        Optional ByVal intIconIndex As Integer = enuIcons._NONE)
        _pID = intID
        _pValue = strValue
        _pIconIndex = intIconIndex
    End Sub
End Class
