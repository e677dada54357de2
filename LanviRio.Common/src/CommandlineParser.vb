''' <summary>
''' Turns startup arguments into a CommandlineResult holding a manifest path, a data directory, a
''' single-directory flag and a debug flag. Parse picks one of three routes: no arguments give an
''' empty result; a single argument that does not start with a dash is taken as a manifest path, but
''' only if that file exists; anything else is scanned for switches. A result cannot be changed once
''' built, and values that were never set stay Nothing or False.
''' </summary>
Public Class CommandlineParser

    ''' <summary>
    ''' Format: First Command, second Command to get data directory, third single directory, fourth debug
    ''' </summary>
    ''' <remarks></remarks>
    Private _CommandlineParameters As IEnumerable(Of String)
    Public Sub New(ByVal cmds As IEnumerable(Of String))
        _CommandlineParameters = cmds
    End Sub

    Public ReadOnly Property CommandlineParameters() As IEnumerable(Of String)
        Get
            Return _CommandlineParameters
        End Get
    End Property


    Public Function Parse() As CommandlineResult
        If CommandlineParameters Is Nothing OrElse Not CommandlineParameters.Any Then
            Return New CommandlineResult()

        ElseIf CommandlineParameters.Count = 1 AndAlso
                Not CommandlineParameters(0).StartsWith("-") Then
            Return SingleCommandParse(CommandlineParameters)

        Else
            Return MultipleCommandParse(CommandlineParameters)

        End If
    End Function
    Private Function SingleCommandParse(ByVal cmds As IEnumerable(Of String)) As CommandlineResult
        ' A path that does not exist gives the same empty result as having no arguments, so
        ' callers cannot tell a missing file apart from an empty command line.
        If IO.File.Exists(cmds(0)) Then
            Return New CommandlineResult(cmds(0))
        Else
            Return New CommandlineResult()
        End If
    End Function
    Private Function MultipleCommandParse(ByVal cmds As IEnumerable(Of String)) As CommandlineResult
        ' This is the highest valid index, not the count: for the arguments -o a.xml it is 1, and
        ' ContainsArgument compares against it.
        Dim countOfCommands As Integer = cmds.Count - 1
        Dim manifestPath As String = Nothing
        Dim dataDirectory As String = Nothing
        Dim singleDirectory As Boolean = False
        Dim debug As Boolean = False

        For i = 0 To countOfCommands
            ' Switches match regardless of case, so -DEBUG also works, while the values after -o
            ' and -datadir keep their original case. Unknown tokens, including values already
            ' read, pass through the loop with no effect.
            Dim c As String = cmds(i).ToLower

            Select Case c
                Case "-o"
                    ' For the arguments x -o, -o sits at index 1 and 1+1 <= 1 fails, so a trailing
                    ' -o with no value leaves manifestPath unset. If a switch is repeated, its
                    ' last value wins.
                    If ContainsArgument(countOfCommands, i, 1) Then
                        manifestPath = cmds(i + 1)
                    End If

                Case "-datadir"
                    If ContainsArgument(countOfCommands, i, 1) Then
                        dataDirectory = cmds(i + 1)
                    End If

                Case "-singledir"
                    singleDirectory = True

                Case "-debug"
                    debug = True

            End Select
        Next

        ' -singledir overrides -datadir whatever their order, so the result never carries both a
        ' data directory and the single-directory flag.
        If singleDirectory Then
            dataDirectory = Nothing
        End If

        Return New CommandlineResult(manifestPath,
                                     dataDirectory,
                                     singleDirectory,
                                     debug)
    End Function
    ''' <summary>
    ''' Checks if count (index of max array) contains the element with index commandIndex + argNumber 
    ''' (argNumber=1 --> next following element)
    ''' </summary>
    ''' <param name="count"></param>
    ''' <param name="commandIndex"></param>
    ''' <param name="argNumber"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ContainsArgument(ByVal count As Integer, ByVal commandIndex As Integer, ByVal argNumber As Integer) As Boolean
        ' Example: with count 2, commandIndex 1 and argNumber 1, the test is 2 <= 2, which is
        ' true; at commandIndex 2 it is false.
        Return commandIndex + argNumber <= count
    End Function
End Class

Public Class CommandlineResult
    Private _ManifestPath As String = Nothing
    Private _DataDirectory As String = Nothing
    ''' <summary>
    ''' Assigning Nothing to a Boolean yields False, so the constructors with fewer arguments leave
    ''' both flags off.
    ''' </summary>
    Private _SingleDirectory As Boolean = Nothing
    Private _Debug As Boolean = Nothing

    Public Sub New()
    End Sub
    Public Sub New(ByVal manifestPath As String)
        _ManifestPath = manifestPath
    End Sub
    Public Sub New(ByVal manifestPath As String, ByVal datadirectory As String, ByVal singledirectory As Boolean, ByVal debug As Boolean)
        _ManifestPath = manifestPath
        _DataDirectory = datadirectory
        _SingleDirectory = singledirectory
        _Debug = debug
    End Sub


    Public ReadOnly Property ManifestPath() As String
        Get
            Return _ManifestPath
        End Get
    End Property
    Public ReadOnly Property DataDirectory() As String
        Get
            Return _DataDirectory
        End Get
    End Property
    Public ReadOnly Property SingleDirectory() As Boolean
        Get
            Return _SingleDirectory
        End Get
    End Property
    Public ReadOnly Property Debug() As Boolean
        Get
            Return _Debug
        End Get
    End Property
End Class
