' Stand-in for the freedb client library and the freedb servers behind it. It answers from a local
' disc database in freedb's own file layout: the folder named by the environment variable
' STUB_FREEDB_DB holds a folder per category, and in it a file per disc named by its disc id, in
' xmcd form (DTITLE=Artist / Album, DYEAR=, DGENRE=, TTITLEn=). No network is used.
Namespace Freedb

    Public Class FreedbHelper

        Public UserName As String
        Public Hostname As String
        Public ClientName As String
        Public Version As String

        ' The address only names a server.
        Public Sub SetDefaultSiteAddress(ByVal address As String)
        End Sub

        ' "200" with result set when one category holds the disc id, "210" with results filled
        ' when several do, "202" when none does.
        Public Function Query(ByVal queryString As String, ByRef result As QueryResult, ByRef results As QueryResultCollection) As String
            Dim discId As String = queryString.Split("+"c)(0)
            Dim found As New List(Of QueryResult)
            Dim categories As String() = Directory.GetDirectories(Environment.GetEnvironmentVariable("STUB_FREEDB_DB"))
            Array.Sort(categories, StringComparer.Ordinal)
            For Each category As String In categories
                If File.Exists(Path.Combine(category, discId)) Then
                    Dim entry As CDEntry = CDEntry.Load(Path.Combine(category, discId))
                    found.Add(New QueryResult With {.File = Path.Combine(category, discId), .Artist = entry.Artist, .Title = entry.Title})
                End If
            Next
            If found.Count = 0 Then Return "202"
            If found.Count = 1 Then
                result = found(0)
                Return "200"
            End If
            results.Items.AddRange(found)
            Return "210"
        End Function

        Public Function Read(ByVal result As QueryResult, ByRef entry As CDEntry) As String
            entry = CDEntry.Load(result.File)
            Return "210"
        End Function

    End Class

    Public Class QueryResult
        Friend File As String
        Public Artist As String
        Public Title As String
    End Class

    Public Interface IQueryResultEnumerator
        Function MoveNext() As Boolean
        ReadOnly Property Current As QueryResult
    End Interface

    Public Class QueryResultCollection

        Friend ReadOnly Items As New List(Of QueryResult)

        Public Function GetEnumerator() As IQueryResultEnumerator
            Return New ListEnumerator With {.Items = Items.GetEnumerator}
        End Function

    End Class

    Public Class CDEntry

        Friend Artist As String
        Friend Title As String
        Public Genre As String = ""
        Public Year As String = ""
        Public ReadOnly Tracks As New TrackCollection

        ' Reads a disc's xmcd file; a key that stands on several lines continues its value.
        Friend Shared Function Load(ByVal file As String) As CDEntry
            Dim entry As New CDEntry
            Dim discTitle As String = ""
            Dim titles As New SortedDictionary(Of Integer, String)
            For Each line As String In IO.File.ReadAllLines(file)
                Dim equals As Integer = line.IndexOf("="c)
                If line.StartsWith("#") OrElse equals < 0 Then Continue For
                Dim key As String = line.Substring(0, equals)
                Dim value As String = line.Substring(equals + 1)
                Dim number As Integer
                If key = "DTITLE" Then
                    discTitle &= value
                ElseIf key = "DYEAR" Then
                    entry.Year &= value
                ElseIf key = "DGENRE" Then
                    entry.Genre &= value
                ElseIf key.StartsWith("TTITLE") AndAlso Integer.TryParse(key.Substring(6), number) Then
                    titles(number) = If(titles.ContainsKey(number), titles(number), "") & value
                End If
            Next
            Dim parts As String() = discTitle.Split(New String() {" / "}, 2, StringSplitOptions.None)
            entry.Artist = parts(0)
            entry.Title = parts(parts.Length - 1)
            For Each title As String In titles.Values
                entry.Tracks.Items.Add(New Track With {.Title = title})
            Next
            Return entry
        End Function

    End Class

    Public Class Track
        Public Title As String
    End Class

    Public Interface ITrackEnumerator
        Function MoveNext() As Boolean
        ReadOnly Property Current As Track
    End Interface

    Public Class TrackCollection

        Friend ReadOnly Items As New List(Of Track)

        Public Function GetEnumerator() As ITrackEnumerator
            Return New ListEnumerator With {.Items = Items.GetEnumerator}
        End Function

    End Class

    ' Walks the items of a QueryResultCollection or a TrackCollection.
    Friend Class ListEnumerator
        Implements IQueryResultEnumerator, ITrackEnumerator

        Public Items As IEnumerator

        Public Function MoveNext() As Boolean Implements IQueryResultEnumerator.MoveNext, ITrackEnumerator.MoveNext
            Return Items.MoveNext()
        End Function

        Private ReadOnly Property CurrentResult As QueryResult Implements IQueryResultEnumerator.Current
            Get
                Return DirectCast(Items.Current, QueryResult)
            End Get
        End Property

        Private ReadOnly Property CurrentTrack As Track Implements ITrackEnumerator.Current
            Get
                Return DirectCast(Items.Current, Track)
            End Get
        End Property

    End Class

End Namespace
