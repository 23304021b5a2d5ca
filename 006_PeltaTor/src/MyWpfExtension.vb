Namespace My

  ''' <summary>
  ''' My.Application and My.Computer for a WPF program (the project's MyType is Custom).
  ''' </summary>
  Module MyWpfExtension

    ReadOnly Property Application As Application
      Get
        Return CType(Windows.Application.Current, Application)
      End Get
    End Property

    ReadOnly Property Computer As New Devices.Computer

  End Module

End Namespace
