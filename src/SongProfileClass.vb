' Builds the starting set of segment profiles and per-season song lists for a new settings object.
' The constructor adds a Default profile, then thirteen hand-built profiles from
' addPreloadedFlavors, sets noMusic, and finally calls initSeasonSongs so seasonSongs holds five
' empty collections. Each hand-built profile puts the segments it keeps into Segments, in the
' order they are added, and every other segment into RemovedSegments. The class is marked
' Serializable, so all three public fields form its serialized state, and the types they hold must
' be serializable too.
Option Strict On

<Serializable()> Public Class SongProfileClass
    ''' <summary>
    ''' Holds Default followed by the preloaded profiles; each entry carries a Name, a Segments list
    ''' and a RemovedSegments list.
    ''' </summary>
    Public profiles As ObjCollection
    ''' <summary>
    ''' Nothing until initSeasonSongs runs, after which it has five SongCollection slots indexed 0
    ''' to 4.
    ''' </summary>
    Public seasonSongs() As SongCollection
    ''' <summary>
    ''' Set True by the constructor; a deserialized instance keeps the saved value instead, because
    ''' deserialization does not run this constructor.
    ''' </summary>
    Public noMusic As Boolean

    ''' <summary>
    ''' Order matters here: profiles must exist before anything is added to it, and initSeasonSongs
    ''' runs last so no field is left Nothing once construction ends.
    ''' </summary>
    Public Sub New()
        ' Created with 30 before any profile is added; the constructor adds 14 in all, Default
        ' plus thirteen preloaded ones.
        profiles = New ObjCollection(30)
        Dim p As New Profile("Default")
        ' Default is filled by its own populateDefaultSegments call, unlike the hand-built rundowns
        ' below.
        p.populateDefaultSegments()
        ' Default goes in before any preloaded profile, so it comes ahead of them in the
        ' collection's insertion order.
        profiles.add(p)
        ' Appends profiles D, E, F, H, J, K, L, M, Old J, Old K, Old L, Old M and Old M 2, in that
        ' order.
        addPreloadedFlavors()
        ' Music starts switched off: the flag is True whenever a new instance is built.
        noMusic = True
        ' Gives every season slot an empty SongCollection, so callers can index 0 to 4 without a
        ' Nothing check.
        initSeasonSongs()
    End Sub

    ''' <summary>
    ''' Builds each profile by hand from SegmentInfo entries of name, two-character code and a
    ''' number. Every profile here splits the same eleven codes (LO, RF, 36, CR, LU, CC, EF, AL, TF,
    ''' LR, RO) between Segments and RemovedSegments, each code exactly once; for D that is 4 kept
    ''' and 7 removed, for J 9 kept and 2 removed. Adding a profile, or a new code to one, should
    ''' keep that split complete.
    ''' </summary>
    Private Sub addPreloadedFlavors()
        ' Uses the parameterless Profile constructor, so the name is assigned only after both
        ' lists are filled.
        Dim p As New Profile
        ' The third value differs per profile even for the same code: "36" gets 9333 here, 12333
        ' in E and 9888 in F.
        p.Segments.add(New SegmentInfo("Latest Observations", "LO", 12000))
        p.Segments.add(New SegmentInfo("Regional Forecast", "RF", 10001))
        p.Segments.add(New SegmentInfo("36 Hour Forecast", "36", 9333))
        p.Segments.add(New SegmentInfo("Current Radar", "CR", 10000))
        ' Segments listed here belong to the profile but are left out of its Segments list.
        p.RemovedSegments.add(New SegmentInfo("Local Update", "LU", 10000))
        p.RemovedSegments.add(New SegmentInfo("Current Conditions", "CC", 11000))
        p.RemovedSegments.add(New SegmentInfo("Extended Forecast", "EF", 13000))
        p.RemovedSegments.add(New SegmentInfo("Almanac", "AL", 11000))
        p.RemovedSegments.add(New SegmentInfo("Travel Cities Forecast", "TF", 48000))
        p.RemovedSegments.add(New SegmentInfo("Local Radar", "LR", 15500))
        p.RemovedSegments.add(New SegmentInfo("Regional Observations", "RO", 12000))
        ' Naming last has no effect on the lists; the profile is only added to the collection on
        ' the next line.
        p.Name = "D"
        profiles.add(p)

        ' Reassigning p starts a fresh Profile; D is already held by profiles through its own
        ' reference, so later additions do not touch it.
        p = New Profile
        p.Segments.add(New SegmentInfo("36 Hour Forecast", "36", 12333))
        p.Segments.add(New SegmentInfo("Extended Forecast", "EF", 13001))
        p.Segments.add(New SegmentInfo("Current Radar", "CR", 10000))
        p.RemovedSegments.add(New SegmentInfo("Regional Forecast", "RF", 10001))
        p.RemovedSegments.add(New SegmentInfo("Local Update", "LU", 10000))
        p.RemovedSegments.add(New SegmentInfo("Current Conditions", "CC", 11000))
        p.RemovedSegments.add(New SegmentInfo("Almanac", "AL", 11000))
        p.RemovedSegments.add(New SegmentInfo("Travel Cities Forecast", "TF", 48000))
        p.RemovedSegments.add(New SegmentInfo("Local Radar", "LR", 15500))
        p.RemovedSegments.add(New SegmentInfo("Regional Observations", "RO", 12000))
        p.RemovedSegments.add(New SegmentInfo("Latest Observations", "LO", 12000))
        p.Name = "E"
        profiles.add(p)

        ' F is the only preloaded profile that keeps CC together with RF, 36 and CR.
        p = New Profile
        p.Segments.add(New SegmentInfo("Current Conditions", "CC", 11000))
        p.Segments.add(New SegmentInfo("Regional Forecast", "RF", 10000))
        p.Segments.add(New SegmentInfo("36 Hour Forecast", "36", 9888))
        p.Segments.add(New SegmentInfo("Current Radar", "CR", 10000))
        p.RemovedSegments.add(New SegmentInfo("Extended Forecast", "EF", 13001))
        p.RemovedSegments.add(New SegmentInfo("Local Update", "LU", 10000))
        p.RemovedSegments.add(New SegmentInfo("Almanac", "AL", 11000))
        p.RemovedSegments.add(New SegmentInfo("Travel Cities Forecast", "TF", 48000))
        p.RemovedSegments.add(New SegmentInfo("Local Radar", "LR", 15500))
        p.RemovedSegments.add(New SegmentInfo("Regional Observations", "RO", 12000))
        p.RemovedSegments.add(New SegmentInfo("Latest Observations", "LO", 12000))
        p.Name = "F"
        profiles.add(p)

        ' H keeps 36, AL, RF and CR, each with the same value of 10000.
        p = New Profile
        p.Segments.add(New SegmentInfo("36 Hour Forecast", "36", 10000))
        p.Segments.add(New SegmentInfo("Almanac", "AL", 10000))
        p.Segments.add(New SegmentInfo("Regional Forecast", "RF", 10000))
        p.Segments.add(New SegmentInfo("Current Radar", "CR", 10000))
        p.RemovedSegments.add(New SegmentInfo("Local Update", "LU", 10000))
        p.RemovedSegments.add(New SegmentInfo("Current Conditions", "CC", 11000))
        p.RemovedSegments.add(New SegmentInfo("Extended Forecast", "EF", 13000))
        p.RemovedSegments.add(New SegmentInfo("Travel Cities Forecast", "TF", 48000))
        p.RemovedSegments.add(New SegmentInfo("Local Radar", "LR", 15500))
        p.RemovedSegments.add(New SegmentInfo("Regional Observations", "RO", 12000))
        p.RemovedSegments.add(New SegmentInfo("Latest Observations", "LO", 12000))
        p.Name = "H"
        profiles.add(p)

        ' J fills RemovedSegments before Segments; the two lists are independent, so only the
        ' order within Segments matters.
        p = New Profile
        p.RemovedSegments.add(New SegmentInfo("Local Update", "LU", 12000))
        p.RemovedSegments.add(New SegmentInfo("Current Radar", "CR", 13000))
        p.Segments.add(New SegmentInfo("Current Conditions", "CC", 12000))
        p.Segments.add(New SegmentInfo("Latest Observations", "LO", 13000))
        p.Segments.add(New SegmentInfo("Regional Observations", "RO", 10000))
        p.Segments.add(New SegmentInfo("36 Hour Forecast", "36", 10666))
        p.Segments.add(New SegmentInfo("Extended Forecast", "EF", 13001))
        p.Segments.add(New SegmentInfo("Almanac", "AL", 13000))
        p.Segments.add(New SegmentInfo("Travel Cities Forecast", "TF", 48000))
        ' RF carries 24001 here against 10001 in D, so the value travels with each profile's own
        ' entry.
        p.Segments.add(New SegmentInfo("Regional Forecast", "RF", 24001))
        p.Segments.add(New SegmentInfo("Local Radar", "LR", 15000))
        p.Name = "J"
        profiles.add(p)

        ' K keeps LR at 17000 and EF at 22000, values used by no other preloaded profile.
        p = New Profile
        p.Segments.add(New SegmentInfo("Current Conditions", "CC", 11000))
        p.Segments.add(New SegmentInfo("Regional Observations", "RO", 10000))
        p.Segments.add(New SegmentInfo("36 Hour Forecast", "36", 10000))
        p.Segments.add(New SegmentInfo("Extended Forecast", "EF", 22000))
        p.Segments.add(New SegmentInfo("Local Radar", "LR", 17000))
        p.RemovedSegments.add(New SegmentInfo("Current Radar", "CR", 10000))
        p.RemovedSegments.add(New SegmentInfo("Regional Forecast", "RF", 10001))
        p.RemovedSegments.add(New SegmentInfo("Local Update", "LU", 10000))
        p.RemovedSegments.add(New SegmentInfo("Almanac", "AL", 11000))
        p.RemovedSegments.add(New SegmentInfo("Travel Cities Forecast", "TF", 48000))
        p.RemovedSegments.add(New SegmentInfo("Latest Observations", "LO", 12000))
        p.Name = "K"
        profiles.add(p)

        ' L keeps TF among five segments, alongside CC, 36, RF and CR.
        p = New Profile
        p.Segments.add(New SegmentInfo("Current Conditions", "CC", 12002))
        p.Segments.add(New SegmentInfo("36 Hour Forecast", "36", 12666))
        p.Segments.add(New SegmentInfo("Travel Cities Forecast", "TF", 48000))
        p.Segments.add(New SegmentInfo("Regional Forecast", "RF", 10000))
        p.Segments.add(New SegmentInfo("Current Radar", "CR", 12000))
        p.RemovedSegments.add(New SegmentInfo("Almanac", "AL", 11000))
        p.RemovedSegments.add(New SegmentInfo("Latest Observations", "LO", 12000))
        p.RemovedSegments.add(New SegmentInfo("Local Update", "LU", 10000))
        p.RemovedSegments.add(New SegmentInfo("Regional Observations", "RO", 12000))
        p.RemovedSegments.add(New SegmentInfo("Extended Forecast", "EF", 13000))
        p.RemovedSegments.add(New SegmentInfo("Local Radar", "LR", 15500))
        p.Name = "L"
        profiles.add(p)

        ' M keeps six segments, with RF at 23999 and EF at 24000.
        p = New Profile
        p.Segments.add(New SegmentInfo("Regional Observations", "RO", 12000))
        p.Segments.add(New SegmentInfo("Almanac", "AL", 10000))
        p.Segments.add(New SegmentInfo("36 Hour Forecast", "36", 11667))
        p.Segments.add(New SegmentInfo("Regional Forecast", "RF", 23999))
        p.Segments.add(New SegmentInfo("Extended Forecast", "EF", 24000))
        p.Segments.add(New SegmentInfo("Local Radar", "LR", 15500))
        p.RemovedSegments.add(New SegmentInfo("Current Radar", "CR", 12000))
        p.RemovedSegments.add(New SegmentInfo("Current Conditions", "CC", 12002))
        p.RemovedSegments.add(New SegmentInfo("Latest Observations", "LO", 12000))
        p.RemovedSegments.add(New SegmentInfo("Local Update", "LU", 10000))
        p.RemovedSegments.add(New SegmentInfo("Travel Cities Forecast", "TF", 48000))
        p.Name = "M"
        profiles.add(p)

        ' Old J also removes only two codes, LU and LR, keeping the other nine.
        p = New Profile
        p.RemovedSegments.add(New SegmentInfo("Local Update", "LU", 12000))
        p.RemovedSegments.add(New SegmentInfo("Local Radar", "LR", 15000))
        p.Segments.add(New SegmentInfo("Current Conditions", "CC", 12000))
        p.Segments.add(New SegmentInfo("Latest Observations", "LO", 13000))
        p.Segments.add(New SegmentInfo("Regional Observations", "RO", 10000))
        p.Segments.add(New SegmentInfo("36 Hour Forecast", "36", 10666))
        p.Segments.add(New SegmentInfo("Almanac", "AL", 13000))
        p.Segments.add(New SegmentInfo("Regional Forecast", "RF", 13000))
        p.Segments.add(New SegmentInfo("Travel Cities Forecast", "TF", 48000))
        p.Segments.add(New SegmentInfo("Extended Forecast", "EF", 24000))
        p.Segments.add(New SegmentInfo("Current Radar", "CR", 15500))
        p.Name = "Old J"
        profiles.add(p)

        ' Old K keeps six segments and removes RO, LR, LU, TF and LO.
        p = New Profile
        p.Segments.add(New SegmentInfo("Current Conditions", "CC", 12000))
        p.Segments.add(New SegmentInfo("Almanac", "AL", 12000))
        p.Segments.add(New SegmentInfo("Regional Forecast", "RF", 12000))
        p.Segments.add(New SegmentInfo("36 Hour Forecast", "36", 10000))
        p.Segments.add(New SegmentInfo("Extended Forecast", "EF", 14000))
        p.Segments.add(New SegmentInfo("Current Radar", "CR", 10000))
        p.RemovedSegments.add(New SegmentInfo("Regional Observations", "RO", 10000))
        p.RemovedSegments.add(New SegmentInfo("Local Radar", "LR", 17000))
        p.RemovedSegments.add(New SegmentInfo("Local Update", "LU", 10000))
        p.RemovedSegments.add(New SegmentInfo("Travel Cities Forecast", "TF", 48000))
        p.RemovedSegments.add(New SegmentInfo("Latest Observations", "LO", 12000))
        p.Name = "Old K"
        profiles.add(p)

        ' Old L keeps seven segments, the most of any profile apart from J and Old J.
        p = New Profile
        p.Segments.add(New SegmentInfo("Current Conditions", "CC", 12000))
        p.Segments.add(New SegmentInfo("Latest Observations", "LO", 10000))
        p.Segments.add(New SegmentInfo("Regional Observations", "RO", 10000))
        p.Segments.add(New SegmentInfo("36 Hour Forecast", "36", 15000))
        p.Segments.add(New SegmentInfo("Extended Forecast", "EF", 13000))
        p.Segments.add(New SegmentInfo("Regional Forecast", "RF", 13000))
        p.Segments.add(New SegmentInfo("Current Radar", "CR", 18000))
        p.RemovedSegments.add(New SegmentInfo("Travel Cities Forecast", "TF", 48000))
        p.RemovedSegments.add(New SegmentInfo("Almanac", "AL", 11000))
        p.RemovedSegments.add(New SegmentInfo("Local Update", "LU", 10000))
        p.RemovedSegments.add(New SegmentInfo("Local Radar", "LR", 15500))
        p.Name = "Old L"
        profiles.add(p)

        ' Old M keeps five segments, each at 12000 except TF at 48000.
        p = New Profile
        p.Segments.add(New SegmentInfo("36 Hour Forecast", "36", 12000))
        p.Segments.add(New SegmentInfo("Regional Forecast", "RF", 12000))
        p.Segments.add(New SegmentInfo("Almanac", "AL", 12000))
        p.Segments.add(New SegmentInfo("Travel Cities Forecast", "TF", 48000))
        p.Segments.add(New SegmentInfo("Current Radar", "CR", 12000))
        p.RemovedSegments.add(New SegmentInfo("Regional Observations", "RO", 12000))
        p.RemovedSegments.add(New SegmentInfo("Local Radar", "LR", 15500))
        p.RemovedSegments.add(New SegmentInfo("Current Conditions", "CC", 12002))
        p.RemovedSegments.add(New SegmentInfo("Latest Observations", "LO", 12000))
        p.RemovedSegments.add(New SegmentInfo("Local Update", "LU", 10000))
        p.RemovedSegments.add(New SegmentInfo("Extended Forecast", "EF", 24000))
        p.Name = "Old M"
        profiles.add(p)

        ' Old M 2 matches Old M in every code and value, with identical RemovedSegments; the only
        ' difference is that TF comes before AL in Segments.
        p = New Profile
        p.Segments.add(New SegmentInfo("36 Hour Forecast", "36", 12000))
        p.Segments.add(New SegmentInfo("Regional Forecast", "RF", 12000))
        p.Segments.add(New SegmentInfo("Travel Cities Forecast", "TF", 48000))
        p.Segments.add(New SegmentInfo("Almanac", "AL", 12000))
        p.Segments.add(New SegmentInfo("Current Radar", "CR", 12000))
        p.RemovedSegments.add(New SegmentInfo("Regional Observations", "RO", 12000))
        p.RemovedSegments.add(New SegmentInfo("Local Radar", "LR", 15500))
        p.RemovedSegments.add(New SegmentInfo("Current Conditions", "CC", 12002))
        p.RemovedSegments.add(New SegmentInfo("Latest Observations", "LO", 12000))
        p.RemovedSegments.add(New SegmentInfo("Local Update", "LU", 10000))
        p.RemovedSegments.add(New SegmentInfo("Extended Forecast", "EF", 24000))
        p.Name = "Old M 2"
        profiles.add(p)

    End Sub

    ''' <summary>
    ''' Public, so it can be called again later; each call replaces all five slots with new empty
    ''' collections.
    ''' </summary>
    Public Sub initSeasonSongs()
        ' ReDim without Preserve discards any existing array, so songs already stored in any
        ' season are dropped; the upper bound 4 gives five elements.
        ReDim seasonSongs(4)
        seasonSongs(0) = New SongCollection
        seasonSongs(1) = New SongCollection
        seasonSongs(2) = New SongCollection
        seasonSongs(3) = New SongCollection
        seasonSongs(4) = New SongCollection
    End Sub

End Class
