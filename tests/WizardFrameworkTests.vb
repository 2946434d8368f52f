Imports BelsaVio.WizardFramework
Imports BelsaVio.WizardFramework.Controls

Public Class WizardFrameworkTests

    ''' <summary>
    ''' Keys are One, Two and Three, each with a fresh BaseStep.
    ''' </summary>
    Private Shared Function ThreeSteps() As WizardStepDictionary
        Dim steps As New WizardStepDictionary
        For Each name As String In {"One", "Two", "Three"}
            steps.Add(name, New BaseStep)
        Next
        Return steps
    End Function

    <Fact>
    Public Sub StepDictionaryCopiesClonesAndSynchronizes()
        Dim steps As WizardStepDictionary = ThreeSteps()
        Assert.Throws(Of ArgumentException)(Sub() steps.Add("One", New BaseStep))
        ' A missing key reads as Nothing rather than throwing.
        Assert.Null(steps("Four"))

        Dim copy As New WizardStepDictionary
        ' Copying into another dictionary from index 1 skips the first key in enumeration order;
        ' the check sorts both sides so the copy's own order doesn't matter.
        steps.CopyTo(copy, 1)
        Dim keys() As String = steps.Keys.Cast(Of String)().ToArray()
        Assert.Equal(keys.Skip(1).OrderBy(Function(k) k), copy.Keys.Cast(Of String)().OrderBy(Function(k) k))
        Assert.Same(steps(keys(2)), copy(keys(2)))
        Dim entries(3) As DictionaryEntry
        ' entries(3) has four slots, 0 to 3; copying from index 1 fills slots 1 to 3 and leaves
        ' slot 0 empty, hence the Skip(1).
        steps.CopyTo(entries, 1)
        Assert.Equal(keys, entries.Skip(1).Select(Function(e) CStr(e.Key)))

        ' The clone has its own key set, since removing from it keeps steps at 3, but it shares
        ' the step objects.
        Dim clone As WizardStepDictionary = steps.Clone()
        clone.Remove("One")
        Assert.Equal(3, steps.Count)
        Assert.Same(steps("Two"), clone("Two"))

        ' The synchronized wrapper writes through to the original dictionary.
        Dim synced As WizardStepDictionary = steps.Synchronized()
        Assert.True(synced.IsSynchronized)
        synced.Add("Four", New BaseStep)
        Assert.True(steps.ContainsKey("Four"))
    End Sub

    Private Class PaintedBulletList
        Inherits BulletList
        ''' <summary>
        ''' Paints onto a white 200 by 100 bitmap and counts bands of rows holding a pixel with red
        ''' below 128; each step from a blank row to an inked row starts a new line, so text lines
        ''' must be parted by at least one blank row.
        ''' </summary>
        Public Function Lines() As Integer
            Using image As New Bitmap(200, 100), g As Graphics = Graphics.FromImage(image)
                g.Clear(Color.White)
                OnPaint(New PaintEventArgs(g, New Rectangle(0, 0, 200, 100)))
                Dim inkBefore As Boolean = False
                For y As Integer = 0 To 99
                    Dim ink As Boolean = Enumerable.Range(0, 200).Any(Function(x) image.GetPixel(x, y).R < 128)
                    If ink And Not inkBefore Then Lines += 1
                    inkBefore = ink
                Next
            End Using
        End Function
    End Class

    <Fact>
    Public Sub BulletListDrawsEachItemOnALineOfItsOwn()
        Dim list As New PaintedBulletList With {.Text = "Tasks", .ForeColor = Color.Black}
        ' The caption alone draws one line, and two items add two more.
        Assert.Equal(1, list.Lines())
        list.Items.AddRange({"Desktop", "Quick Launch"})
        Assert.Equal(3, list.Lines())
    End Sub

End Class
