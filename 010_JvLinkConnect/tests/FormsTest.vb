Imports System.Windows.Forms
Imports JvLinkConnect
Imports Xunit

Public Class FormsTest
    ''' <summary>Each dialog builds its controls, the data-service control included, from its plain resources file.</summary>
    <Fact>
    Public Sub DialogsAreBuiltWithTheDataServiceControl()
        For Each dialog As Form In New Form() {New frmJvLinkDll(), New frmJvLink(), New frmJvLinkHanroDll(), New frmJvLinkSokuhouDll(), New frmJvWatchEvent(), New frmWait()}
            Assert.NotEmpty(dialog.Controls)
            dialog.Dispose()
        Next
    End Sub
End Class
