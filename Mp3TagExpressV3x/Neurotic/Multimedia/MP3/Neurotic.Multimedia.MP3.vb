Namespace Neurotic.Multimedia.MP3

    ''' <summary>
    ''' The protection codes for an MPEG 1/2 Layer 1/2/3 audio stream.
    ''' </summary>
    Public Enum ProtectionEnum As Byte
        ''' <summary>
        ''' The stream is protected by a Cyclic Redundancy Check (CRC).
        ''' </summary>
        CRC = 0

        ''' <summary>
        ''' The stream is not protected.
        ''' </summary>
        None
    End Enum

    ''' <summary>
    ''' The MPEG audio version codes.
    ''' </summary>
    Public Enum MPEGVersionEnum As Byte
        ''' <summary>
        ''' MPEG-2.5
        ''' </summary>
        MPEG25 = 0

        ''' <summary>
        ''' Reserved.
        ''' </summary>
        Reserved

        ''' <summary>
        ''' MPEG-2
        ''' </summary>
        MPEG2

        ''' <summary>
        ''' MPEG-1
        ''' </summary>
        MPEG1
    End Enum

    ''' <summary>
    ''' The MPEG audio layer codes.
    ''' </summary>
    Public Enum LayerEnum As Byte
        ''' <summary>
        ''' Reserved.
        ''' </summary>
        Reserved = 0

        ''' <summary>
        ''' MPEG Layer-3
        ''' </summary>
        LayerIII = 1

        ''' <summary>
        ''' MPEG Layer-2
        ''' </summary>
        LayerII = 2

        ''' <summary>
        ''' MPEG Layer-1
        ''' </summary>
        LayerI = 3
    End Enum

    ''' <summary>
    ''' The encoding codes for MPEG audio streams.
    ''' </summary>
    Public Enum EncodingEnum As Byte
        ''' <summary>
        ''' The encoding is Constant Bit-Rate (CBR).
        ''' </summary>
        CBR = 0

        ''' <summary>
        ''' The encoding is Variable Bit-Rate (VBR).
        ''' </summary>
        VBR
    End Enum

    ''' <summary>
    ''' The channel codes for MPEG audio streams.
    ''' </summary>
    Public Enum ChannelModeEnum As Byte
        ''' <summary>
        ''' The channel is stereo.
        ''' </summary>
        Stereo = 0

        ''' <summary>
        ''' The channels are jointly stereo.
        ''' </summary>
        JointStereo = 1

        ''' <summary>
        ''' The channel is dual channel.
        ''' </summary>
        DualChannel = 2

        ''' <summary>
        ''' The channel is a single channel.
        ''' </summary>
        SingleChannel = 3
    End Enum

    ''' <summary>
    ''' The emphasis codes for an MPEG audio stream.
    ''' </summary>
    Public Enum EmphasisEnum As Byte
        ''' <summary>
        ''' No emphasis.
        ''' </summary>
        None = 0

        ''' <summary>
        ''' [Unknown]
        ''' </summary>
        MS5015 = 1

        ''' <summary>
        ''' Reserved.
        ''' </summary>
        Reserved = 2

        ''' <summary>
        ''' CCIT J.17
        ''' </summary>
        CCIT = 3
    End Enum

    ''' <summary>
    ''' The ID3 tag versions for an MP3 header.
    ''' </summary>
    Public Enum ID3v1TagVersionEnum As Byte
        ''' <summary>
        ''' Version 1.0
        ''' </summary>
        Version10 = 10

        ''' <summary>
        ''' Version 1.1
        ''' </summary>
        Version11 = 11
    End Enum
End Namespace
