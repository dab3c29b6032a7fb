''' <summary>
''' Checks that the group menu decides which software tiles are visible. The group is chosen either
''' by a simulated mouse click on a group's row or by a GroupChange command for the update group.
''' Each test prepares the program data, starts the program and shows the main form inside a Using
''' block. Belonging to the Machine collection makes these tests run one at a time with the shared
''' MachineState fixture.
''' </summary>
<Collection("Machine")>
Public Class BrowseTests

    Private Shared Function MenuItem(frm As FrmMain, Key As String) As ClsMenuItem
        ' Single fails the test unless the menu holds exactly one grid and the key appears exactly
        ' once.
        Dim grid = ProgramData.Find(Of DevExpress.XtraGrid.GridControl)(frm.UsrctrlMenu1).Single()
        Return CType(grid.DataSource, List(Of ClsMenuItem)).Single(Function(m) m.Key = Key)
    End Function

    <Fact>
    Public Sub AGroupShowsExactlyItsSoftware()
        ProgramData.Prepare()
        ProgramData.Start()
        Using frm = ProgramData.ShowMain()

            ' A click on the group's tile in the menu (70 high, below a padding of 5).
            Dim grid = ProgramData.Find(Of DevExpress.XtraGrid.GridControl)(frm.UsrctrlMenu1).Single()
            Dim row = CType(grid.DataSource, List(Of ClsMenuItem)).FindIndex(Function(m) m.Key = "UTILITA")
            ' OnMouseClick is protected, so it is invoked by reflection. The point is the middle
            ' of the row's tile; for example, row 2 gives y = 5 + 140 + 35 = 180.
            GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New MouseEventArgs(MouseButtons.Left, 1, 35, 5 + row * 70 + 35, 0)})

            Assert.Equal({"CALCOLO", "PORTALE"}, ProgramData.VisibleTiles(frm))
        End Using
    End Sub

    <Fact>
    Public Sub TheUpdateGroupShowsTheSoftwareToUpdate()
        ProgramData.Prepare()
        ProgramData.Install("EDITORPRO", "1.0.0")
        ProgramData.Install("CALCOLO", "2.0.0")
        Dim descriptor As New BellaTroShared.ClsBellaTro With {.LastUpdate = New Date(2026, 12, 1)}
        ' EDITORPRO is offered a version other than its installed one, while CALCOLO lists only
        ' its installed version, so only EDITORPRO is expected in the update group.
        For Each sw In {New String() {"EDITORPRO", "1.0.0", "1.10.0"}, New String() {"CALCOLO", "2.0.0"}}
            Dim software As New BellaTroShared.clsSoftware With {.RegistryName = sw(0)}
            software.VersionList.AddRange(sw.Skip(1).Select(Function(v) New BellaTroShared.clsVersion With {.Version = v, .RegistryName = sw(0)}))
            descriptor.SoftwareList.Add(software)
        Next
        ClsApplicationProcedure.SerializeData(Path.Combine(ProgramData.DataDir, "BELLATRO.XML"), descriptor)
        Try
            ProgramData.Start()
            Using frm = ProgramData.ShowMain()

                ClsApplicationProcedure.ExcuteAction(EnumCommandMsg.GroupChange, "AGGIORNAMENTI")

                Assert.True(MenuItem(frm, "AGGIORNAMENTI").Enable)
                Assert.Equal({"EDITORPRO"}, ProgramData.VisibleTiles(frm))
            End Using
        Finally
            ' Uninstall runs in Finally so a failed assertion does not leave the two programs
            ' installed.
            ProgramData.Uninstall("EDITORPRO", "CALCOLO")
        End Try
    End Sub

    <Fact>
    Public Sub TheUpdateGroupIsDisabledWhenNothingNeedsAnUpdate()
        ProgramData.Prepare()
        ProgramData.Start()
        Using frm = ProgramData.ShowMain()

            ClsApplicationProcedure.ExcuteAction(EnumCommandMsg.GroupChange, "AGGIORNAMENTI")

            Assert.False(MenuItem(frm, "AGGIORNAMENTI").Enable)
            Assert.Empty(ProgramData.VisibleTiles(frm))
        End Using
    End Sub
End Class
