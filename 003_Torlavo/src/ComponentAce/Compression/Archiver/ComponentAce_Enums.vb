' Holds the shared enums and one structure for the compression, archiving, encryption and
' real-time zip code, split across several namespaces. Some names repeat with different members or
' numbers, as the two CompressionDirection and two CompressionLevel enums do. Each use therefore
' resolves by its namespace, and values must not be cast between them by number.
Imports Torlavo
Namespace Global.ComponentAce.Compression.Archiver
    Enum CompressionDirection
        Compress = 0
        Decompress = 1
    End Enum

    Enum CompressionLevel
        None = 0
        Fastest = 1
        Normal = 2
        Max = 3
    End Enum

    ''' <summary>
    ''' The UShort base keeps each value within 0 to 65535. Deflate 8, BZIP2 12 and PPMd 98 follow
    ''' the ZIP format's method numbers rather than a sequence.
    ''' </summary>
    Enum CompressionMethod As UShort
        None = 0
        Deflate = 8
        BZIP2 = 12
        PPMd = 98
    End Enum

    ''' <summary>
    ''' Members are listed out of numeric order, so sorting or ranges do not follow declaration
    ''' order. An uninitialized field reads as None (0).
    ''' </summary>
    Enum EncryptionAlgorithm
        Aes128 = 26126
        Aes192 = 26127
        Aes256 = 26128
        None = 0
        PkzipClassic = 1
        Unknown = 65535
    End Enum

    Enum FailureAction
        Retry = 0
        Ignore = 1
        Abort = 2
    End Enum

    Enum OverwriteMode
        Prompt = 0
        Always = 1
        Never = 2
        IfNewer = 3
        IfOlder = 4
    End Enum

    Enum ProcessOperation
        Add = 0
        Move = 1
        Delete = 2
        Update = 3
        Extract = 4
        Test = 5
        Rename = 6
        ChangeAttr = 7
        ChangeComment = 8
        Repair = 9
    End Enum

    Enum ProgressPhase
        Start = 0
        Process = 1
        [End] = 2
    End Enum

    Enum SpanningMode
        None = 0
        Spanning = 1
        Splitting = 2
    End Enum

    Enum StorePathMode
        NoPath = 0
        RelativePath = 1
        FullPath = 2
        FullPathWithDrive = 3
    End Enum

    Enum VolumeSize
        AutoDetect = 0
        Custom = 1
        Disk1_44MB = 2
        Disk100MB = 3
        Disk200MB = 4
        Disk600MB = 5
        Disk650MB = 6
        Disk700MB = 7
        Disk4700MB = 8
    End Enum

    Enum Zip64Mode
        Disabled = 0
        Auto = 1
        Always = 2
    End Enum
End Namespace

Namespace Global.ComponentAce.Compression.GZip
    ''' <summary>
    ''' Shares its name with the archiver's CompressionLevel but not its numbers: Fastest is 2 here
    ''' versus 1 there, and Max is 4 versus 3, so convert by name.
    ''' </summary>
    Enum CompressionLevel
        Fastest = 2
        Max = 4
    End Enum
End Namespace

Namespace Global.ComponentAce.Compression.Libs.PPMd
    Enum ModelRestorationMethod As UShort
        Restart = 0
        CutOff = 1
        Freeze = 2
    End Enum

    ''' <summary>
    ''' Flags values are distinct powers of two, so they combine with Or. For example, Checksum Or
    ''' Solid gives 9, and None (0) means no option is set.
    ''' </summary>
    <Flags>
    Enum Options
        None = 0
        Checksum = 1
        Delete = 2
        Quiet = 4
        Solid = 8
    End Enum
End Namespace

Namespace Global.ComponentAce.Compression.Libs.ZLib
    Enum BlockType
        Z_BINARY = 0
        Z_ASCII = 1
        Z_UNKNOWN = 2
    End Enum

    Enum CompressionDirection
        Compression = 0
        Decompression = 1
    End Enum

    Enum CompressionStrategy
        Z_FILTERED = 1
        Z_HUFFMAN_ONLY = 2
        Z_DEFAULT_STRATEGY = 0
    End Enum

    Enum DeflateState
        INIT_STATE = 42
        BUSY_STATE = 113
        FINISH_STATE = 666
    End Enum

    Enum FlushStrategy
        Z_NO_FLUSH = 0
        Z_PARTIAL_FLUSH = 1
        Z_SYNC_FLUSH = 2
        Z_FULL_FLUSH = 3
        Z_FINISH = 4
    End Enum
End Namespace

Namespace Global.ComponentAce.Compression.ZipForge
    Enum ExtraFieldsTarget
        LocalHeaderExtraFields = 0
        CentralDirectoryExtraFields = 1
    End Enum
End Namespace

Namespace Global.ComponentAce.Compression.ZipForge.Encryption
    Enum CryptoTransformMode
        Encryption = 0
        Decryption = 1
    End Enum
End Namespace

Namespace Global.ComponentAce.Compression.ZipForgeRealTime
    Enum RealTimeCompressionLevel
        Fastest = 1
        Normal = 2
        Max = 3
    End Enum

    ''' <summary>
    ''' Unlike CompressionMethod, this has no zero member, so a field left at its default holds 0,
    ''' which matches no name.
    ''' </summary>
    Enum RealTimeCompressionMethod As UShort
        Deflate = 8
        Bzip2 = 12
        Ppmd = 98
    End Enum

    Enum RealTimeEncryptionAlgorithm
        Aes128 = 26126
        Aes192 = 26127
        Aes256 = 26128
        None = 0
    End Enum
End Namespace

Namespace Global.ComponentAce.Encryption
    Enum CipherBlockMode
        CTS = 0
        CTR = 1
        CBC = 2
        CFB = 3
        OFB = 4
        ECB = 5
        CTSMAC = 6
        CBCMAC = 7
        CFBMAC = 8
    End Enum

    ''' <summary>
    ''' Without a layout attribute these five fields are separate storage, so writing L leaves A
    ''' through D unchanged, and the reverse.
    ''' </summary>
    Structure TLongRec
        Public L As UInteger
        Public A As Byte
        Public B As Byte
        Public C As Byte
        Public D As Byte
    End Structure

    Enum TPAction
        paEncode = 0
        paDecode = 1
        paScramble = 2
        paCalc = 3
        paWipe = 4
    End Enum
End Namespace
