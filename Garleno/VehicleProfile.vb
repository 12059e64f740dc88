' Holds one vehicle's identification, basic details, dyno settings, OBD details and notes, and
' stores them as an XML file in the VehicleInfo data folder. SaveToXml writes each group as
' attributes of a child element under a root named after the product, at the path FilePath gives
' for FileName. LoadFromXml reads the same elements back in the same order, and a file must follow
' the layout SaveToXml writes for its values to load.
Imports System.IO
Imports System.Xml

Friend Class VehicleProfile
    Private Const ModuleCode As String = "15"
    ''' <summary>
    ''' SaveToXml writes to FilePath of this name, in the VehicleInfo folder with the extension.
    ''' </summary>
    Private mstrVehDefFileName As String = "Default"
    Private mstrOwnerName As String
    Private mstrVIN As String
    Private mintVehYear As Integer
    Private mstrVehMake As String
    Private mstrVehModel As String
    Private mintDynoWeight As Integer
    Private mstrDynoWeightIn As String
    Private mintDynoTireWidth As Integer
    Private mintDynoAspectRatio As Integer
    Private mintDynoWheelDiameter As Integer
    Private mstrOBDRequirements As String
    Private mstrOBDProtocol As String
    Private mstrNotes As String

    Friend Property FileName() As String
        Get
            Return Me.mstrVehDefFileName
        End Get
        Set(ByVal value As String)
            Me.mstrVehDefFileName = value
        End Set
    End Property

    ''' <summary>
    ''' Adds the DMV extension only when the name lacks it, so "Truck" and "Truck" plus the
    ''' extension resolve to the same path in the VehicleInfo folder. SaveToXml reaches it as
    ''' Me(Me.FileName).
    ''' </summary>
    Default Friend ReadOnly Property FilePath(ByVal pstr_VehDefFileName As String) As String
        Get
            If pstr_VehDefFileName.EndsWith(AppUtilities.DmvFileExtension) Then
                Return AppUtilities.GetDataPath(AppUtilities.VehicleInfoFolder, pstr_VehDefFileName)
            Else
                Return AppUtilities.GetDataPath(AppUtilities.VehicleInfoFolder, pstr_VehDefFileName & AppUtilities.DmvFileExtension)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Stored in mintVehYear and written to the file as the "Year" attribute.
    ''' </summary>
    Friend Property ModelYear() As Integer
        Get
            Return Me.mintVehYear
        End Get
        Set(ByVal pint_VehYear As Integer)
            Me.mintVehYear = pint_VehYear
        End Set
    End Property

    Friend Property VehicleWeight() As Integer
        Get
            Return Me.mintDynoWeight
        End Get
        Set(ByVal value As Integer)
            Me.mintDynoWeight = value
        End Set
    End Property

    Friend Property VehicleWeightMeasurement() As String
        Get
            Return Me.mstrDynoWeightIn
        End Get
        Set(ByVal value As String)
            Me.mstrDynoWeightIn = value
        End Set
    End Property

    Friend Property VehicleTireWidth() As Integer
        Get
            Return Me.mintDynoTireWidth
        End Get
        Set(ByVal value As Integer)
            Me.mintDynoTireWidth = value
        End Set
    End Property

    Friend Property VehicleAspectRatio() As Integer
        Get
            Return Me.mintDynoAspectRatio
        End Get
        Set(ByVal value As Integer)
            Me.mintDynoAspectRatio = value
        End Set
    End Property

    Friend Property VehicleTireDiameter() As Integer
        Get
            Return Me.mintDynoWheelDiameter
        End Get
        Set(ByVal value As Integer)
            Me.mintDynoWheelDiameter = value
        End Set
    End Property

    ''' <summary>
    ''' XmlWriter.Create replaces any existing file at that path. The output has no XML declaration
    ''' and is indented four spaces. Any failure is logged and returns False, which leaves a partly
    ''' written file behind.
    ''' </summary>
    Friend Function SaveToXml() As Boolean
        Try
            Dim xws As New XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = "    "
            xws.OmitXmlDeclaration = True
            xws.ConformanceLevel = ConformanceLevel.Auto


            Using vdw As XmlWriter = XmlWriter.Create(Me(Me.FileName), xws)
                ' LoadFromXml accepts only a root with this same product name, so files whose root
                ' is named otherwise are not read back.
                vdw.WriteStartElement(My.Application.Info.ProductName)
                vdw.WriteAttributeString("BuildNumber", My.Application.Info.Version.ToString)
                ' Now and the integer fields are converted to text implicitly, so the date text
                ' follows the current culture's format.
                vdw.WriteAttributeString("DateStamp", Now)

                ' Vehicle Identification
                vdw.WriteStartElement("Identification")
                vdw.WriteAttributeString("OwnerName", Me.mstrOwnerName)
                vdw.WriteAttributeString("VIN", Me.mstrVIN)
                vdw.WriteEndElement()

                ' Vehicle Basic Information
                vdw.WriteStartElement("Vehicle")
                vdw.WriteAttributeString("Year", Me.mintVehYear)
                vdw.WriteAttributeString("Make", Me.mstrVehMake)
                vdw.WriteAttributeString("Model", Me.mstrVehModel)
                vdw.WriteEndElement()

                ' Dyno
                vdw.WriteStartElement("Dyno")
                vdw.WriteAttributeString("DynoWeight", Me.mintDynoWeight)
                vdw.WriteAttributeString("DynoWeightIn", Me.mstrDynoWeightIn)
                vdw.WriteAttributeString("DynoTireWidth", Me.mintDynoTireWidth)
                vdw.WriteAttributeString("DynoAspectRatio", Me.mintDynoAspectRatio)
                vdw.WriteAttributeString("DynoWheelDiameter", Me.mintDynoWheelDiameter)
                vdw.WriteEndElement()

                ' OBD Information
                vdw.WriteStartElement("OBD")
                vdw.WriteAttributeString("OBDRequirements", Me.mstrOBDRequirements)
                vdw.WriteAttributeString("OBDProtocol", Me.mstrOBDProtocol)
                vdw.WriteEndElement()

                vdw.WriteStartElement("Notes")
                vdw.WriteAttributeString("Notes", Me.mstrNotes)
                vdw.WriteEndElement()

                vdw.Flush()
                vdw.Close()
            End Using

            Return True
        Catch ex As Exception
            AppUtilities.LogException(ex, ModuleCode & ".1", True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The name is used as given and is not passed through FilePath, so callers must pass the full
    ''' path. A missing file leaves every field unchanged and still returns True.
    ''' </summary>
    Friend Function LoadFromXml(ByVal pstr_VehDefFileName As String) As Boolean
        Dim ppvw_VehDefReader As XmlTextReader = Nothing

        Try
            If File.Exists(pstr_VehDefFileName) Then
                ppvw_VehDefReader = New XmlTextReader(pstr_VehDefFileName)
                With ppvw_VehDefReader

                    ' IsStartElement moves past the leading content to the root. When the root has
                    ' another name, no field is read and the result is still True.
                    If .IsStartElement(My.Application.Info.ProductName) Then
                        ' ReadToFollowing only moves forward, so the five elements must appear in
                        ' the order SaveToXml writes them; an element placed earlier than expected
                        ' is skipped.
                        .ReadToFollowing("Identification")
                        Me.mstrOwnerName = .Item("OwnerName")
                        Me.mstrVIN = .Item("VIN")

                        .ReadToFollowing("Vehicle")
                        ' A non-numeric value makes CInt throw and the result is False. The fields
                        ' assigned before that point keep their new values.
                        Me.mintVehYear = CInt(.Item("Year"))
                        Me.mstrVehMake = .Item("Make")
                        Me.mstrVehModel = .Item("Model")

                        .ReadToFollowing("Dyno")
                        Me.mintDynoWeight = CInt(.Item("DynoWeight"))
                        Me.mstrDynoWeightIn = .Item("DynoWeightIn")
                        Me.mintDynoTireWidth = CInt(.Item("DynoTireWidth"))
                        Me.mintDynoAspectRatio = CInt(.Item("DynoAspectRatio"))
                        Me.mintDynoWheelDiameter = CInt(.Item("DynoWheelDiameter"))

                        .ReadToFollowing("OBD")
                        Me.mstrOBDRequirements = .Item("OBDRequirements")
                        Me.mstrOBDProtocol = .Item("OBDProtocol")

                        .ReadToFollowing("Notes")
                        Me.mstrNotes = .Item("Notes")
                    End If

                    .Close()
                End With
            End If

            Return True
        Catch ex As Exception
            AppUtilities.LogException(ex, ModuleCode & ".2", True)

            Return False
        Finally
            ' The file is closed on every path, a value that is no number included.
            If ppvw_VehDefReader IsNot Nothing Then ppvw_VehDefReader.Close()
        End Try

    End Function


End Class
