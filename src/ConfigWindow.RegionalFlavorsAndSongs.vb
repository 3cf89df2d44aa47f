' Runs the configuration window's pages for the regional map and cities, the forecast flavors
' (profiles) with their segment lists, the per-season song lists, and the ordering of travel
' cities. Each list box is refilled from its backing collection in collection order, so a list box
' index is used directly as a position in that collection. Flavor edits go to currentProfile, a
' clone of the stored profile; only saveP_Click and renF_Click copy it back into profiles and
' songsAndProfiles.profiles. Regional validation either finishes on the UI thread or hands off to
' a ValidateRegionalClass thread, and the shared controlsEnabled flag is cleared for the whole
' run.
Partial Public Class ConfigWindow
   Inherits ThreadMarshalForm

   Private Sub rChoose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rChoose.Click
      ' A region must already be selected in regionList, because Items(SelectedIndex) is read
      ' before anything else and an index of -1 would fail here.
      MessageBox.Show("A dialog box showing the " & regionList.Items(regionList.SelectedIndex) & " area will now be displayed. Choose where you live by moving the mouse within this dialog window. When you've found a good location, click it, and the location will be stored.", "Selecting a regional area", MessageBoxButtons.OK, MessageBoxIcon.Information)
      ' The map is drawn once at 720x486 into a bitmap that becomes the dialog background, so the
      ' user picks a point on a reduced preview of the full map.
      Dim mapDialog As New RegionalMap(False)
      Dim nMap As Image = getMap(regionList)
      Dim g As Graphics, bm As New Bitmap(720, 486)
      g = Graphics.FromImage(bm)
      g.DrawImage(nMap, bm.GetBounds(GraphicsUnit.Pixel), nMap.GetBounds(GraphicsUnit.Pixel), GraphicsUnit.Pixel)
      g.Dispose()
      mapDialog.setBackground(bm)
      mapDialog.Text = "Select your region"
      mapDialog.ShowDialog(Me)
      ' The code treats X = -1 as "no location clicked". Otherwise the source rectangle begins at
      ' the clicked point times 8.5 and is 2805x1360 pixels, scaled into an 800x390 bitmap. For
      ' example, a click at (40, 20) crops from (340, 170) on the original map.
      If mapDialog.X <> -1 Then
         Dim newMap As Image = New Bitmap(800, 390)
         g = Graphics.FromImage(newMap)
         g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
         g.DrawImage(nMap, newMap.GetBounds(GraphicsUnit.Pixel), New RectangleF(CSng(mapDialog.X * 8.5), CSng(mapDialog.Y * 8.5), 2805, 1360), GraphicsUnit.Pixel)
         g.Dispose()
         ' The crop and the region index are stored together in config. clearRegional then runs,
         ' so regional data from a previous map does not carry over to the new one.
         config.regionalMap = newMap
         config.regionalIndex = regionList.SelectedIndex
         clearRegional()
         newMap = Nothing
         regBox.Enabled = True
      End If
      ' The preview bitmap set as the background is disposed on both paths, whether or not a point
      ' was chosen, and then the dialog itself is disposed.
      mapDialog.BackgroundImage.Dispose()
      mapDialog.Dispose()
   End Sub

   Private Function selectedRCity() As CityClass
      ' regionalLB is assumed to list regionalCities in collection order, so the list box index
      ' maps straight to a city position.
      Return regionalCities.getCity(regionalLB.SelectedIndex)
   End Function
   Private Sub delRCity_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles delRCity.Click
      ' selectedRCity is read twice, once for the prompt and once for removal. Both reads use the
      ' same list selection, because nothing changes it while the modal box is open.
      If MessageBox.Show("Are you sure you want to delete the regional city: " & selectedRCity.listBoxText & "?", "Delete city", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
         regionalCities.removeCity(selectedRCity)
         refreshRCities()
      End If
   End Sub
   Private Sub regionalLB_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles regionalLB.SelectedIndexChanged
      If regionalLB.SelectedItem IsNot Nothing Then
         delRCity.Enabled = True
         editCityR.Enabled = True
      Else
         editCityR.Enabled = False
         delRCity.Enabled = False
      End If
   End Sub

   Private Sub valRegionalLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles valRegionalLink.Click
      ' controlsEnabled stays False until resetAfterValidation runs. Each synchronous branch below
      ' ends with that call. In the thread branch it is left to the validator.
      controlsEnabled = False
      If regionList.SelectedItem Is Nothing Then
         MessageBox.Show("You need to setup your regional map before attempting to validate/save data. Follow the directions in the regional map box.", "Regional map not configured", MessageBoxButtons.OK, MessageBoxIcon.Error)
         resetAfterValidation()
         Return
      ElseIf regionalCities.isEmpty Then
         MessageBox.Show("There has to be at least one regional city in the listbox before you can save to config.", "No regional cities added!", MessageBoxButtons.OK, MessageBoxIcon.Error)
         resetAfterValidation()
         Return
      ElseIf Not config.regionalCities.isMatch(regionalCities) Then
         ' The validator thread takes over from here; this branch calls neither
         ' resetAfterValidation nor anything else that resets controlsEnabled.
         statusBarCleanup.Stop()
         validator = New ValidateRegionalClass(regionalCities, Me)
         validator.StartThread()
      Else
         ' The cities already match the stored config, so no network check is needed. The list is
         ' copied over and the progress bar jumps in one step of 7 per city: three cities (last =
         ' 2) give a step of 21.
         config.regionalCities.setEqual(regionalCities)
         ProgressBar1.Step = 7 * (regionalCities.last + 1)
         ProgressBar1.PerformStep()
         MessageBox.Show("All regional info successfully verified!", "Verification success", MessageBoxButtons.OK, MessageBoxIcon.Information)
         resetAfterValidation()
      End If

   End Sub
   Private Sub refreshProfiles()
      profileList.Items.Clear()
      songProfile.Items.Clear()
      ' profileList and songProfile are filled from the same loop, so both hold the same names in
      ' profiles order, which selectProfile depends on.
      For i As Integer = 0 To profiles.last
         profileList.Items.Add(DirectCast(profiles.getObj(i), Profile).Name)
         songProfile.Items.Add(DirectCast(profiles.getObj(i), Profile).Name)
      Next
      ' Clearing the profile lists also leaves no song selected, so the song profile box is
      ' disabled until a song is chosen again.
      sProfileBox.Enabled = False
   End Sub
   Private Sub disableSegControls(ByVal value As Boolean)
      ' The argument is inverted, so disableSegControls(True) turns the move and duration controls
      ' off and disableSegControls(False) turns them on.
      value = Not value
      pMoveUp.Enabled = value
      pMoveDown.Enabled = value
      setSegTime.Enabled = value
      segDuration.Enabled = value
   End Sub
   Private Sub updateProfileDuration()
      ' totalDuration is read as milliseconds. Only the Minutes, Seconds and Milliseconds parts
      ' are shown: 95500 ms displays as "1m 35s 500ms".
      Dim total As New TimeSpan(0, 0, 0, 0, currentProfile.totalDuration)
      Me.duration.Text = total.Minutes & "m " & total.Seconds & "s " & total.Milliseconds & "ms"
      ' A profile that contains the "Local Update" segment has a marked total, because that
      ' segment's time varies with the number of screens shown.
      If currentProfile.Segments.objExists(New SegmentInfo("Local Update")) Then
         Me.duration.Text &= " (estimated)"
      End If
   End Sub
   Private Sub segBoxUpdate()
      segBox.Items.Clear()
      notBox.Items.Clear()
      ' Both boxes are rebuilt in collection order, so segBox.SelectedIndex and
      ' notBox.SelectedIndex match the positions in Segments and RemovedSegments.
      For i As Integer = 0 To currentProfile.RemovedSegments.last
         notBox.Items.Add(DirectCast(currentProfile.RemovedSegments.getObj(i), SegmentInfo).name)
      Next
      For i As Integer = 0 To currentProfile.Segments.last
         segBox.Items.Add(DirectCast(currentProfile.Segments.getObj(i), SegmentInfo).name)
      Next
      updateProfileDuration()
   End Sub
   Private Sub profileList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles profileList.SelectedIndexChanged
      If profileList.SelectedItem IsNot Nothing Then
         delP.Enabled = True
         renF.Enabled = True
         saveP.Enabled = True
         ' The stored profile is cloned, so segment edits stay off the profiles collection until
         ' saveP or renF copies them back. Switching flavors without saving drops those edits.
         currentProfile = DirectCast(DirectCast(profiles.find(New Profile(CStr(profileList.SelectedItem))), Profile).Clone, Profile)
         ' segBox is about to be rebuilt with no selection, so the segment controls are turned off
         ' until a segment is picked.
         disableSegControls(True)
         segBoxUpdate()
      Else
         currentProfile = Nothing
      End If
   End Sub

   Private Sub segBox_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles segBox.DoubleClick
      If segBox.SelectedItem IsNot Nothing Then
         ' last = 0 means one segment remains, so a flavor can never lose its final segment.
         If currentProfile.Segments.last = 0 Then
            MessageBox.Show("Sorry, there has to be at least one segment in a flavor. Otherwise there would be no point in running the Local Forecast!", "Can't remove all segments", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
         End If
         ' The segment object is fetched before removal, then moved to RemovedSegments. Removal is
         ' by list index, which matches the collection position because of how segBoxUpdate fills
         ' the box.
         Dim sI As SegmentInfo = DirectCast(currentProfile.Segments.find(New SegmentInfo(CStr(segBox.SelectedItem))), SegmentInfo)
         currentProfile.Segments.remove(segBox.SelectedIndex)
         currentProfile.RemovedSegments.add(sI)
         disableSegControls(True)
         segBoxUpdate()
      End If
   End Sub
   Private Function grabSegment(ByVal segments As ObjCollection, ByVal box As ListBox) As SegmentInfo
      ' The lookup builds a probe SegmentInfo from the selected list text and passes it to find,
      ' so the list box must hold segment names exactly as stored.
      Return DirectCast(segments.find(New SegmentInfo(CStr(box.SelectedItem))), SegmentInfo)
   End Function
   Private Sub notBox_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles notBox.DoubleClick
      If notBox.SelectedItem IsNot Nothing Then
         Dim sI As SegmentInfo = grabSegment(currentProfile.RemovedSegments, notBox), confirmed As Boolean = True
         ' The Local Update warning is shown only with extra help turned on and until the user
         ' accepts it once. A "No" leaves infoLU False, so the warning comes back on the next try,
         ' and the segment is not moved.
         If config.extraHelp AndAlso Not infoLU AndAlso sI.key = "LU" Then
            confirmed = (MessageBox.Show("The Local Update will only show when the National Weather Service has issued a short term forecast for your area. Sometimes this short term forecast is lengthy, and consequently, the Local Update takes more than one screen. Because of this, the duration for the Local Update when set is the duration for EACH screen, and NOT the TOTAL duration. This introduces a large amount of randomness into the total duration time of the Local Forecast. Are you sure you want to add the Local Update to this flavor?", _
               "Local Update description", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes)
            infoLU = confirmed
         End If
         If confirmed Then
            currentProfile.RemovedSegments.remove(notBox.SelectedIndex)
            currentProfile.Segments.add(sI)
            disableSegControls(True)
            segBoxUpdate()
         End If
      End If
   End Sub
   Private Sub segBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles segBox.SelectedIndexChanged
      If segBox.SelectedItem IsNot Nothing Then
         Dim sI As SegmentInfo = grabSegment(currentProfile.Segments, segBox)
         ' Selecting a segment turns the controls back on. The "TF" branch below turns the
         ' duration controls off again for that one segment.
         disableSegControls(False)
         ' Each help message is guarded by its own flag, so it appears at most once while the
         ' window is open.
         If sI.key = "36" AndAlso config.extraHelp AndAlso Not info36 Then
            MessageBox.Show("Keep in mind when setting the duration for the 36 hour forecast, it is the duration for EACH FORECAST PERIOD. Not the TOTAL duration.", "36 hour forecast duration", MessageBoxButtons.OK, MessageBoxIcon.Information)
            info36 = True
         End If
         If sI.key = "TF" Then
            segDuration.Enabled = False
            setSegTime.Enabled = False
            If config.extraHelp AndAlso Not infoTF Then
               MessageBox.Show("The travel cities forecast has a fixed duration that can not be changed.", "Travel Cities Forecast", MessageBoxButtons.OK, MessageBoxIcon.Information)
               infoTF = True
            End If
         End If
         ' The duration box always shows the stored value, even for "TF", where it cannot be
         ' edited.
         segDuration.Text = CStr(sI.duration)
      End If
   End Sub


   Private Sub pMoveUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pMoveUp.Click
      If segBox.SelectedItem IsNot Nothing Then
         Dim newIndex As Integer = segBox.SelectedIndex
         newIndex -= 1
         ' segBoxUpdate clears the list and loses the selection, so the moved item is selected
         ' again at its new index. This keeps repeated clicks moving the same segment.
         If newIndex >= 0 Then
            currentProfile.Segments.moveUp(segBox.SelectedIndex)
            segBoxUpdate()
            segBox.SelectedIndex = newIndex
         End If
      End If
   End Sub
   Private Sub pMoveDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pMoveDown.Click
      If segBox.SelectedItem IsNot Nothing Then
         Dim newIndex As Integer = segBox.SelectedIndex
         newIndex += 1
         ' The bound is Segments.last, so the last segment cannot move down. The selection is
         ' restored after the rebuild, as in pMoveUp.
         If newIndex <= currentProfile.Segments.last Then
            currentProfile.Segments.moveDown(segBox.SelectedIndex)
            segBoxUpdate()
            segBox.SelectedIndex = newIndex
         End If
      End If
   End Sub
   Private Sub setSegTime_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles setSegTime.Click
      ' The pattern allows 1 to 5 digits only, so the largest accepted value is 99999. Together
      ' with the > 999 check, the allowed range is 1000–99999 ms: "500" is refused as too small
      ' and "123456" fails the pattern.
      Dim r As New System.Text.RegularExpressions.Regex("^\d{1,5}$")
      If r.Match(segDuration.Text).Success Then
         If CDbl(segDuration.Text) > 999 Then
            ' The new duration is written to the segment inside the cloned currentProfile. It
            ' reaches the stored flavor only through saveP or renF.
            grabSegment(currentProfile.Segments, segBox).duration = CInt(segDuration.Text)
            updateProfileDuration()
         Else
            MessageBox.Show("You must enter a value of at least 1000 milliseconds", "Invalid duration", MessageBoxButtons.OK, MessageBoxIcon.Error)
         End If
      Else
         MessageBox.Show("You must enter a numeric integer value in milliseconds for the duration", "Invalid duration", MessageBoxButtons.OK, MessageBoxIcon.Error)
      End If
   End Sub

   Private Sub delP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles delP.Click
      ' The flavor named "Default" is protected from deletion here and from renaming below.
      ' songList falls back to it when a song's profile is missing.
      If currentProfile.Name = "Default" Then
         MessageBox.Show("Sorry, but you can only delete custom flavors. The default flavor may NOT be deleted.", "Unable to delete flavor", MessageBoxButtons.OK, MessageBoxIcon.Error)
         Return
      End If
      If MessageBox.Show("Are you sure you want to delete the " & profileList.SelectedItem & " flavor?", "Delete flavor", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
         delP.Enabled = False
         renF.Enabled = False
         ' After removal the list is rebuilt and index 0 is selected. This reloads currentProfile
         ' through profileList_SelectedIndexChanged.
         profiles.remove(currentProfile)
         refreshProfiles()
         profileList.SelectedIndex = 0
      End If
   End Sub

   Private Sub renF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles renF.Click
      If currentProfile.Name = "Default" Then
         MessageBox.Show("Sorry, but you can only rename custom flavors. The default flavor may NOT be renamed.", "Unable to rename flavor", MessageBoxButtons.OK, MessageBoxIcon.Error)
         Return
      End If
      If MessageBox.Show("Renaming this profile will save any changes you have done to it. Are you sure you want to rename it?", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
         Return
      End If
      Dim inputDialog As New InputWindow("Rename flavor", "Please type the new name for this flavor.")
      inputDialog.ShowDialog(Me)
      Dim rProfile As Profile = CType(currentProfile.Clone, Profile)
      ' InputWindow's inputString is checked against "0", which the code treats as a cancelled
      ' rename.
      rProfile.Name = inputDialog.inputString
      If rProfile.Name = "0" Then
         MessageBox.Show("Rename of flavor cancelled", "Rename Flavor", MessageBoxButtons.OK, MessageBoxIcon.Warning)
         Return
      End If
      If profiles.objExists(rProfile) Then
         MessageBox.Show("A flavor with the title you typed already exists. Each flavor must have a unique name", "Flavor already exists", MessageBoxButtons.OK, MessageBoxIcon.Error)
         ' A duplicate name restarts the whole rename through PerformClick, so the user is asked
         ' to confirm and type again.
         renF.PerformClick()
         Return
      End If
      ' Renaming also saves the flavor: the clone with the new name replaces the stored profile,
      ' and the collection is copied into songsAndProfiles.profiles.
      CType(profiles.find(currentProfile), Profile).setEqual(rProfile)
      songsAndProfiles.profiles.setEqual(profiles)
      currentProfile = rProfile
      MessageBox.Show("Profile has been renamed and changes have been saved.", "Rename complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
      refreshProfiles()
      selectProfile(rProfile)
   End Sub

   Private Sub newP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles newP.Click
      ' The isFull check comes before the name prompt, so a full collection never asks for a name.
      If profiles.isFull Then
         MessageBox.Show("Sorry, but you already have the maximum number of flavors supported. You may not add any more flavors.", "Flavor list is full", MessageBoxButtons.OK, MessageBoxIcon.Error)
         Return
      End If
      Dim inputDialog As New InputWindow("New Flavor", "Please type a name for the new local forecast flavor.")
      inputDialog.ShowDialog(Me)
      Dim newName As String = inputDialog.inputString
      If newName = "0" Then
         MessageBox.Show("New flavor creation cancelled", "New Flavor", MessageBoxButtons.OK, MessageBoxIcon.Warning)
         Return
      End If
      Dim nP As Profile
      ' With no flavor selected, the new one is built by populateDefaultSegments. Otherwise it is
      ' a clone of the current profile.
      If currentProfile Is Nothing Then
         nP = New Profile(newName)
         nP.populateDefaultSegments()
      Else
         ' A new flavor copies the current one, including its unsaved edits. Only when nothing is
         ' selected does it start from populateDefaultSegments.
         nP = CType(currentProfile.Clone, Profile)
         nP.Name = newName
      End If
      ' A name that already exists restarts the dialog through PerformClick, as in renF_Click.
      If profiles.objExists(nP) Then
         MessageBox.Show("A flavor with the title you typed already exists. Each flavor must have a unique name", "Flavor already exists", MessageBoxButtons.OK, MessageBoxIcon.Error)
         newP.PerformClick()
         Return
      End If

      profiles.add(nP)
      refreshProfiles()
      ' selectProfile fires profileList_SelectedIndexChanged, which loads a fresh clone of the
      ' newly added profile as currentProfile.
      selectProfile(nP)
   End Sub

   Private Sub selectProfile(ByVal prof As Profile)
      ' The loop runs over profiles.last and indexes profileList.Items, relying on refreshProfiles
      ' having filled the box in the same order. A name that is not found leaves the selection
      ' unchanged.
      For i As Integer = 0 To profiles.last
         If profileList.Items(i) = prof.Name Then
            profileList.SelectedIndex = i
            Return
         End If
      Next
   End Sub

   Private Sub saveP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles saveP.Click
      ' The stored profile is located through currentProfile and overwritten with setEqual. The
      ' whole collection is then copied to songsAndProfiles.profiles, which is what the config
      ' holds.
      DirectCast(profiles.find(currentProfile), Profile).setEqual(currentProfile)
      songsAndProfiles.profiles.setEqual(profiles)
      MessageBox.Show("Changes to this flavor saved. They will not be written to disk, however, until you press the save config link under the Essentials group.", "Flavor changes saved", MessageBoxButtons.OK, MessageBoxIcon.Information)
   End Sub
   Private Function selectedSeason() As Integer
      Return seasonList.SelectedIndex
   End Function
   Private Sub refreshSonglist()
      ' seasonList.SelectedIndex is used directly as the index into seasonSongs, so the season
      ' order in the list must match that array.
      If seasonList.SelectedItem IsNot Nothing Then
         songList.Items.Clear()
         ' The song detail box, remove button and tooltip are reset, because the rebuilt list has
         ' no selection.
         sProfileBox.Text = ""
         sProfileBox.Enabled = False
         remSong.Enabled = False
         EHtip.SetToolTip(songList, "")
         For i As Integer = 0 To songsAndProfiles.seasonSongs(selectedSeason).songs.last
            songList.Items.Add(DirectCast(songsAndProfiles.seasonSongs(selectedSeason).songs.getObj(i), Song).filename)
         Next
      End If
   End Sub
   Private Sub seasonList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles seasonList.SelectedIndexChanged
      If seasonList.SelectedItem IsNot Nothing Then
         addSong.Enabled = True
         refreshSonglist()
      Else
         addSong.Enabled = False
      End If
   End Sub

   Private Sub addSong_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles addSong.Click
      Dim fileDialog As New OpenFileDialog
      With fileDialog
         .Filter = "Audio files (*.mid, *.mp3, *.wav, *.wma)|*.mid;*.mp3;*.wav;*.wma"
         .Multiselect = True
      End With
      Dim result As DialogResult
      Try
         ' An InvalidOperationException from ShowDialog is shown to the user and the method
         ' returns. On that path the dialog is not disposed.
         result = fileDialog.ShowDialog()
      Catch ex As InvalidOperationException
         MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
         Return
      End Try
      If result = Windows.Forms.DialogResult.Cancel Then
         fileDialog.Dispose()
         Return
      End If
      Dim filenames As String() = fileDialog.FileNames
      fileDialog.Dispose()
      If filenames Is Nothing Then
         MessageBox.Show("Please select a valid audio file.", "Invalid filename", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Else
         ' Each file is checked on its own: duplicates are skipped with a warning, and once the
         ' season is full every further file shows the "full" message. Files already added stay
         ' added, and the list is refreshed once at the end.
         For i As Integer = 0 To filenames.GetUpperBound(0)
            If Not songsAndProfiles.seasonSongs(selectedSeason).songs.objExists(New Song(filenames(i))) Then
               If Not songsAndProfiles.seasonSongs(selectedSeason).songs.isFull Then
                  songsAndProfiles.seasonSongs(selectedSeason).songs.add(New Song(filenames(i)))
               Else
                  MessageBox.Show("The maximum number of songs you can have in a season have been reached.", "Songlist is full", MessageBoxButtons.OK, MessageBoxIcon.Error)
               End If
            Else
               MessageBox.Show("The song '" & filenames(i) & "' already exists in this season's songlist, and is NOT being added.", "Song already exists", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
         Next
         refreshSonglist()
      End If
   End Sub
   Private Sub prevEnableChk()
   End Sub
   Private Sub songList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles songList.SelectedIndexChanged
      If songList.SelectedItem IsNot Nothing Then
         prevEnableChk()
         Dim selectedSongs() As Song = getSongs()
         ' An upper bound of 0 means one song is selected. Its label is the text after the last
         ' backslash, so "C:\Music\a.mid" shows as "a.mid".
         If selectedSongs.GetUpperBound(0) = 0 Then
            Dim namesplit As String() = selectedSongs(0).filename.Split("\"c)
            sProfileBox.Text = namesplit(namesplit.GetUpperBound(0))
         Else
            sProfileBox.Text = "Multiple songs selected"
         End If
         sProfileBox.Enabled = True
         remSong.Enabled = True
         EHtip.SetToolTip(songList, sProfileBox.Text)
         Dim selectedSong As Song = selectedSongs(0)
         Dim songToProfile As String
         ' The profile dropdown follows the first selected song. A blank profile, or one naming a
         ' flavor that no longer exists, shows as "Default".
         If selectedSong.profile = "" OrElse Not profiles.objExists(New Profile(selectedSong.profile)) Then
            songToProfile = "Default"
         Else
            songToProfile = selectedSong.profile
         End If
         For i As Integer = 0 To songProfile.Items.Count - 1
            If songProfile.Items(i) = songToProfile Then
               songProfile.SelectedIndex = i
               Return
            End If
         Next
      Else
         sProfileBox.Text = ""
         sProfileBox.Enabled = False
         remSong.Enabled = False
      End If
   End Sub

   Private Function getSongs() As Song()
      ' The array is sized to the selection count, and each song is found by the filename text
      ' shown in the list, in selection order.
      Dim selected(songList.SelectedItems.Count - 1) As Song
      For i As Integer = 0 To selected.GetUpperBound(0)
         selected(i) = DirectCast(songsAndProfiles.seasonSongs(selectedSeason).songs.find(New Song(CStr(songList.SelectedItems(i)))), Song)
      Next
      Return selected
   End Function
   Private Sub saveSong_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles saveSong.Click
      Dim selectedSongs() As Song = getSongs()
      ' More than one selected song needs confirmation. Every selected song then gets the
      ' dropdown's profile name. The change is made on the song objects in songsAndProfiles, and
      ' the status bar reports it.
      If selectedSongs.GetUpperBound(0) > 0 Then
         If MessageBox.Show("You have more than one song selected. ALL of the selected songs' profiles will be set to the currently selected profile! Are you sure you want to do this?", "Multiple songs selected", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
            For i As Integer = 0 To selectedSongs.GetUpperBound(0)
               selectedSongs(i).profile = CStr(songProfile.SelectedItem)
            Next
            StatusBar.Text = "All the selected songs' profiles have been set!"
         End If
      Else
         selectedSongs(0).profile = CStr(songProfile.SelectedItem)
         StatusBar.Text = "Changes to " & sProfileBox.Text & " saved."
      End If
   End Sub
   Private Sub remSong_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles remSong.Click
      Dim selectedSongs() As Song = getSongs()
      ' Removing several songs needs a single confirmation for all of them. A single song gets its
      ' own prompt with its full path.
      If selectedSongs.GetUpperBound(0) > 0 Then
         If MessageBox.Show("You have multiple songs selected. They will ALL be deleted! Are you sure?", "Multiple songs selected", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
            For i As Integer = 0 To selectedSongs.GetUpperBound(0)
               songsAndProfiles.seasonSongs(selectedSeason).songs.remove(selectedSongs(i))
            Next
            refreshSonglist()
         End If
      ElseIf MessageBox.Show("Are you sure you want to remove " & selectedSongs(0).filename & " from this season's songlist?", "Remove song", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
         songsAndProfiles.seasonSongs(selectedSeason).songs.remove(selectedSongs(0))
         refreshSonglist()
      End If
   End Sub

   Private Sub refreshTravel()
      travelCities.Items.Clear()
      ' Each city's listBoxText is added in order, and the detail panel is then cleared because
      ' nothing is selected.
      For i As Integer = 0 To config.travelCities.last
         travelCities.Items.Add(tCities.getCity(i).listBoxText)
      Next
      disableTCBox()
   End Sub

   Private Sub tcMoveUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcMoveUp.Click
      Dim index As Integer = travelCities.SelectedIndex
      If travelCities.SelectedItem IsNot Nothing AndAlso index > 0 Then
         ' The city is read before the move, while SelectedIndex still points to it. The
         ' collection and the list box are then shifted the same way, without a full refresh.
         Dim t As CityClass = grabTC()
         tCities.moveUp(index)
         ' BeginUpdate/EndUpdate keep the list from redrawing between the remove and the insert.
         ' Setting SelectedIndex inside the block still raises SelectedIndexChanged, which refills
         ' the detail fields.
         travelCities.BeginUpdate()
         travelCities.Items.RemoveAt(index)
         travelCities.Items.Insert(index - 1, t.listBoxText)
         travelCities.SelectedIndex = index - 1
         travelCities.EndUpdate()
      End If
   End Sub
   Private Sub tcMoveDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcMoveDown.Click
      Dim index As Integer = travelCities.SelectedIndex
      ' tCities.last is the upper bound, so the last city cannot move down. The steps mirror
      ' tcMoveUp with index + 1.
      If travelCities.SelectedItem IsNot Nothing AndAlso index < tCities.last Then
         Dim t As CityClass = grabTC()
         tCities.moveDown(index)
         travelCities.BeginUpdate()
         travelCities.Items.RemoveAt(index)
         travelCities.Items.Insert(index + 1, t.listBoxText)
         travelCities.SelectedIndex = index + 1
         travelCities.EndUpdate()
      End If
   End Sub

   Private Sub travelCities_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles travelCities.SelectedIndexChanged
      If travelCities.SelectedItem IsNot Nothing Then
         ' The detail fields are filled from the city object, while the group caption uses the
         ' list text.
         Dim tc As CityClass = grabTC()
         selCityBox.Enabled = True
         selCityBox.Text = CStr(travelCities.SelectedItem)
         tName.Text = tc.Name
         tState.Text = tc.State
         tZone.Text = tc.Zone
      Else
         disableTCBox()
      End If
   End Sub
   Private Sub disableTCBox()
      selCityBox.Text = ""
      selCityBox.Enabled = False
      tName.Clear()
      tState.Clear()
      tZone.Clear()
   End Sub

   Private Function grabTC() As CityClass
      ' The list box index is used as the position in tCities, so the list must stay in step with
      ' the collection. The move handlers keep both in the same order.
      Return tCities.getCity(travelCities.SelectedIndex)
   End Function

End Class
