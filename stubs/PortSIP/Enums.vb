' Stand-in for the PortSIP VoIP SDK (not available here): the enumerations its callers use.
Namespace PortSIP

    ''' <summary>
    ''' Only the members the program uses are declared, numbered from 0 in order; the SDK's
    ''' enumerations have more, such as INFO-based DTMF.
    ''' </summary>
    Public Enum AGC_MODES
        AGC_DEFAULT
        AGC_NONE
    End Enum

    Public Enum AUDIOCODEC_TYPE
        AUDIOCODEC_AMR
        AUDIOCODEC_DTMF
        AUDIOCODEC_G722
        AUDIOCODEC_G7221
        AUDIOCODEC_G729
        AUDIOCODEC_GSM
        AUDIOCODEC_ILBC
        AUDIOCODEC_OPUS
        AUDIOCODEC_PCMA
        AUDIOCODEC_PCMU
        AUDIOCODEC_SPEEX
    End Enum

    Public Enum AUDIOSTREAM_CALLBACK_MODE
        AUDIOSTREAM_LOCAL_MIX
        AUDIOSTREAM_LOCAL_PER_CHANNEL
        AUDIOSTREAM_REMOTE_MIX
        AUDIOSTREAM_REMOTE_PER_CHANNEL
    End Enum

    Public Enum AUDIO_RECORDING_FILEFORMAT
        FILEFORMAT_WAVE
    End Enum

    Public Enum DTMF_METHOD
        DTMF_RFC2833
    End Enum

    Public Enum EC_MODES
        EC_DEFAULT
        EC_NONE
    End Enum

    Public Enum NS_MODES
        NS_DEFAULT
        NS_NONE
    End Enum

    Public Enum PORTSIP_LOG_LEVEL
        PORTSIP_LOG_NONE
    End Enum

    Public Enum RECORD_MODE
        RECORD_BOTH
        RECORD_RECV
    End Enum

    Public Enum SRTP_POLICY
        SRTP_POLICY_FORCE
        SRTP_POLICY_NONE
        SRTP_POLICY_PREFER
    End Enum

    Public Enum TRANSPORT_TYPE
        TRANSPORT_PERS
        TRANSPORT_TCP
        TRANSPORT_TLS
        TRANSPORT_UDP
    End Enum

    Public Enum VIDEOCODEC_TYPE
        VIDEO_CODEC_H263
        VIDEO_CODEC_H263_1998
        VIDEO_CODEC_H264
        VIDEO_CODEC_VP8
    End Enum

    Public Enum VIDEOSTREAM_CALLBACK_MODE
        VIDEOSTREAM_LOCAL
        VIDEOSTREAM_REMOTE
    End Enum

End Namespace
