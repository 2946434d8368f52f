' A Label subclass that paints its Text, then each string in Items on its own line below, prefixed
' by BulletCharacter and a space. Both properties are exposed to the forms designer.
Imports System
Imports System.Collections.Specialized

Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace WizardFramework.Controls

    ' A label that draws its text followed by a list of items,
    ' each preceded by a bullet character.
    Public Class BulletList
        Inherits Label

        ''' <summary>
        ''' Items returns this same instance. Because the property is read-only, the designer's
        ''' Content setting saves the collection's entries rather than replacing the collection.
        ''' </summary>
        Private m_items As New StringCollection
        Private m_bulletCharacter As Char = "•"c

        <Browsable(True)> _
        <Category("Appearance")> _
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
        <Editor("System.Windows.Forms.Design.StringCollectionEditor, System.Design", _
         "System.Drawing.Design.UITypeEditor, System.Drawing")> _
        <Description("A collection of items to appear with a bullet")> _
        Public Overridable ReadOnly Property Items() As StringCollection
            Get
                Return Me.m_items
            End Get
        End Property

        ''' <summary>
        ''' The default matches the field initializer, so the designer does not save an unchanged
        ''' bullet.
        ''' </summary>
        <DefaultValue("•"c)> _
        <Browsable(True)> _
        <Category("Appearance")> _
        <Description("Gets/Sets the character that will be displayed before each bulleted item")> _
        Public Overridable Property BulletCharacter() As Char
            Get
                Return Me.m_bulletCharacter
            End Get
            Set(ByVal Value As Char)
                Me.m_bulletCharacter = Value
            End Set
        End Property

        ''' <summary>
        ''' All lines start at X = 0. Each line's Y is the previous line's Y plus the height
        ''' measured for that previous line, so the first item sits one Text height below the top. A
        ''' multi-line Text pushes the items down by its full height.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Dim point As PointF = New PointF(0, 0)
            Dim sz As SizeF

            Using b As Brush = New SolidBrush(Me.ForeColor)
                Dim fmt As StringFormat = StringFormat.GenericTypographic

                sz = g.MeasureString(Me.Text, Me.Font)
                g.DrawString(Me.Text, Me.Font, b, point, fmt)
                For Each item As String In m_items
                    Dim itemText As String = BulletCharacter & " " & item
                    ' sz still holds the previous line's size here, and it is measured again just
                    ' after for the next item.
                    point.Y += sz.Height
                    sz = g.MeasureString(itemText, Me.Font)
                    Trace.WriteLine(point.ToString)
                    g.DrawString(itemText, Me.Font, b, point, fmt)
                Next
            End Using

        End Sub

    End Class

End Namespace
