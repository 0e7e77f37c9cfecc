''' <summary>
''' The lookup list that the code fields open with F2 or their ">" button.
''' </summary>
Public Module HelpFunctions

    ''' <summary>
    ''' Shows the candidates for sHelpCode in a modal list and returns the picked row's value of
    ''' sField. Esc, or a help code with no list, returns sText unchanged.
    ''' </summary>
    Public Function HelpShow(ByVal sHelpCode As String, ByVal sFormName As String, ByVal sText As String,
                             ByVal sField As String, ByVal iBranCode As Integer, ByVal sFilter As String) As String
        ' Case Else returns before dtList is used, so the dialog always gets a table from one of
        ' the four queries.
        Dim dtList As DataTable
        Select Case LCase(sHelpCode)
            Case "itemcode"
                ' sYearTag is appended to the table name, so with an empty tag the list reads
                ' icitems itself.
                dtList = getdata(dsnCompType, dsnCompStr, "select itemcode,itemdesc from icitems" & sYearTag & " order by itemcode")
            Case "itembrand"
                dtList = getdata(dsnCompType, dsnCompStr, "select brandcode,branddesc from icitembrands order by brandcode")
            Case "acctcode", "spercode"
                ' Account and salesperson codes share one query, limited to the branch passed as
                ' @p0; sFormName and sFilter are not read anywhere in this function.
                dtList = getdata(dsnCompType, dsnCompStr, "select acctcode,acctdesc from glaccts" & sYearTag & " where brancode=@p0 order by acctcode", iBranCode)
            Case "sales_refno"
                ' Only the four sale and return voucher types whose iscancel is null or not
                ' positive; vochno comes back as refno, which sField must name for the pick to
                ' find it.
                dtList = getdata(dsnCompType, dsnCompStr, "select vochno as refno,vochtype,vochdate,corrcode from glmast" & sYearTag &
                                 " where brancode=@p0 and vochtype in('CSL','SLS','SRT','CSR') and (iscancel is null or iscancel<=0) order by vochdate,vochno", iBranCode)
            Case Else
                Return sText
        End Select
        Using oDialog As New HelpList(dtList, sField)
            oDialog.Text = "Help : " & sHelpCode
            ' Only OK, which Pick sets, returns a value; Esc or closing the window falls through
            ' to sText.
            If oDialog.ShowDialog() = DialogResult.OK Then Return oDialog.PickedValue
        End Using
        Return sText
    End Function

    Private Class HelpList
        Inherits System.Windows.Forms.Form

        Friend WithEvents Grid As New DataGridView
        Private ReadOnly msField As String
        Public PickedValue As String

        Public Sub New(ByVal dtList As DataTable, ByVal sField As String)
            msField = sField
            Grid.Dock = DockStyle.Fill
            Grid.ReadOnly = True
            Grid.AllowUserToAddRows = False
            Grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            Grid.MultiSelect = False
            Grid.DataSource = dtList
            Me.Controls.Add(Grid)
            Me.Size = New Size(600, 400)
            Me.StartPosition = FormStartPosition.CenterParent
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            ' Enter and Esc are caught at form level before the grid handles them, so Enter picks
            ' the current row rather than moving down one.
            If keyData = Keys.Enter Then
                Pick()
                Return True
            ElseIf keyData = Keys.Escape Then
                Me.DialogResult = DialogResult.Cancel
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Private Sub Grid_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Grid.CellDoubleClick
            ' RowIndex is -1 for the header row, which is ignored.
            If e.RowIndex >= 0 Then Pick()
        End Sub

        Private Sub Pick()
            ' An empty list has no current row, so Enter leaves the dialog open.
            If Grid.CurrentRow Is Nothing Then Return
            ' Reads the bound DataRow rather than a grid cell, so msField is found by column name;
            ' Trim removes padding, e.g. "IT01  " comes back as "IT01".
            PickedValue = Trim(CType(Grid.CurrentRow.DataBoundItem, DataRowView)(msField).ToString())
            Me.DialogResult = DialogResult.OK
        End Sub
    End Class
End Module
