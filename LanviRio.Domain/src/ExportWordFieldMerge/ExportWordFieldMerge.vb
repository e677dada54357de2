Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Common

Namespace ExportWordFieldMerge
    Partial Public Class ExportWordFieldMerge
        Inherits StaticEntityBase

#Region "Constructors"

        ''' <summary>
        ''' Runs only the field initializers, so Name gets its localized default without marking the
        ''' object dirty. No MarkClean call is made here.
        ''' </summary>
        Public Sub New()
        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' The default name comes from the localized resources.
        ''' </summary>
        Private _name As String = My.Resources.LangResource.MyFieldMergeExport

        Public Property Name As String
            Get
                Return _name
            End Get
            Set
                _name = Value
                MarkDirty()
                OnPropertyChanged("Name")
            End Set
        End Property

        Private _description As String

        Public Property Description As String
            Get
                Return _description
            End Get
            Set
                _description = Value
                MarkDirty()
                OnPropertyChanged("Description")
            End Set
        End Property

        Private _templatePath As String

        ''' <summary>
        ''' The template path is stored exactly as given. Nothing here checks that the path exists.
        ''' </summary>
        Public Property TemplatePath As String
            Get
                Return _templatePath
            End Get
            Set
                _templatePath = Value
                MarkDirty()
                OnPropertyChanged("TemplatePath")
            End Set
        End Property

        ''' <summary>
        ''' There is no initializer, so the save type starts as the enum's zero value.
        ''' </summary>
        Private _saveAsType As SaveAsTypeEnum

        Public Property SaveAsType As SaveAsTypeEnum
            Get
                Return _saveAsType
            End Get
            Set
                _saveAsType = Value
                MarkDirty()
                OnPropertyChanged("SaveAsType")
            End Set
        End Property

        Private _openAfterExport As Boolean

        ''' <summary>
        ''' Starts as False, like UseTempPath below, because neither has an initializer.
        ''' </summary>
        Public Property OpenAfterExport As Boolean
            Get
                Return _openAfterExport
            End Get
            Set
                _openAfterExport = Value
                MarkDirty()
                OnPropertyChanged("OpenAfterExport")
            End Set
        End Property

        Private _useTempPath As Boolean

        Public Property UseTempPath As Boolean
            Get
                Return _useTempPath
            End Get
            Set
                _useTempPath = Value
                MarkDirty()
                OnPropertyChanged("UseTempPath")
            End Set
        End Property


#End Region

#Region "Methods"

        ''' <summary>
        ''' Returns whatever Name holds, including Nothing if it was set to that.
        ''' </summary>
        Public Overrides Function ToDisplayString() As String
            Return Name
        End Function

        ''' <summary>
        ''' Only defers to the base class. This object owns no child collections, unlike the
        ''' spreadsheet table, so there is nothing else to clear.
        ''' </summary>
        Public Overrides Sub MarkClean()
            MyBase.MarkClean()
        End Sub

#End Region

    End Class

End Namespace
