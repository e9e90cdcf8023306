' Converts a Uniclass 2015 transport DTO into an in-app Uniclass2015MappedItem using AutoMapper.
' The constructor builds one configuration holding three maps: the top-level DTO map, with
' Mappings and Relationship mapped explicitly, plus maps from the transport MappingRelationship
' and MappingContext types into local types. Map then delegates every call to the IMapper built
' from that configuration.
Imports AutoMapper
Imports DorvaBex
Imports TallaRex.Transport.Models

' http://automapper.org/
Public Class Uniclass2015TransportMapper
  ''' <summary>
  ''' Built once per instance in the constructor and reused by every Map call.
  ''' </summary>
  Private ReadOnly _mapper As IMapper

  Public Sub New()
    ' All three maps sit in one configuration because AutoMapper resolves nested member
    ' conversions only from maps registered in the same configuration.
    Dim configuration As MapperConfiguration = New MapperConfiguration(Sub(config)
                                                                         ' data transfer object
                                                                         config.CreateMap(Of Uniclass2015Dto, Uniclass2015MappedItem)() _
                                                                             .ForMember(Function(dest) dest.Mappings,
                                                                                        Sub(options) _
                                                                                          options.MapFrom(Function(src) src.Mappings)) _
                                                                             .ForMember(Function(dest) dest.Relationship,
                                                                                        Sub(options) _
                                                                                           options.MapFrom(Function(src) src.Relationship))
                                                                         ' navigation property
                                                                         config.CreateMap(Of TallaRex.Transport.Models.MappingRelationship, MappingRelationship)()
                                                                         ' navigation property
                                                                         config.CreateMap(Of MappingContext, Uniclass2015MappingContext)()
                                                                       End Sub)

    ' The configuration is compiled into an IMapper here, once, rather than on each Map call.
    _mapper = configuration.CreateMapper()
  End Sub

  Public Function Map(ByVal item As Uniclass2015Dto) As Uniclass2015MappedItem
    ' Returns a new Uniclass2015MappedItem whose members are filled from item by the maps above.
    Return _mapper.Map(Of Uniclass2015MappedItem)(item)
  End Function
End Class
