Imports System.Runtime.InteropServices
Imports System.Text

Namespace Strings
''' <summary>
''' Holds every interface string as one shared encoded byte block plus a per-entry cache. All
''' members are Shared, so the layout attribute has no instance fields to act on. Each string has
''' one GetStringN accessor, and that accessor fixes the entry's cache slot, byte offset and byte
''' length.
''' </summary>
<StructLayout(LayoutKind.Auto, CharSet:=CharSet.Auto)> _
Friend Class StringTable


#Region " dati statici "

    ''' <summary>
    ''' After the shared constructor runs, this array holds the decoded UTF-8 bytes of all entries
    ''' end to end, not the encoded form. The accessors slice it by byte offset and byte length, so
    ''' its contents and order must match every offset in this class. Inserting or removing a byte
    ''' shifts all later entries.
    ''' </summary>
    Friend Shared EncodedData As Byte()

    ''' <summary>
    ''' Nothing is in the cache until an entry is first requested. A Nothing slot means "not decoded
    ''' yet". An entry that decodes to an empty string stores a non-Nothing value, so it is still
    ''' decoded only once. The slot number of each entry must equal the N of its GetStringN
    ''' accessor.
    ''' </summary>
    Friend Shared CachedStrings As String()

#End Region

#Region " Funzioni di inizializzazione "

    ''' <summary>
    ''' The runtime runs this shared constructor once, before the first use of any member of the
    ''' class. The cache array and the decoded bytes are therefore in place before any GetStringN
    ''' call reads them.
    ''' </summary>
    Shared Sub New()
        ' The upper bound 232 gives 233 slots, numbered 0 through 232, one for each of GetString0
        ' through GetString232. A new entry needs this bound raised, or its accessor throws
        ' IndexOutOfRangeException.
        CachedStrings = New String(232) {}
        ' These are the bytes in stored form. The loop below turns them into UTF-8 text in place.
        ' The stored value for position i is the plain byte XORed with the low eight bits of (i
        ' Xor 170). To change an entry, re-encode the whole tail from its position onward, because
        ' each byte's stored value depends on its absolute position.
        EncodedData = New Byte() {235, 217, 218, 198, 217, 235, 195, 218, 204, 226, 210, 211, 201, 208, 232, 192, 220, 207, 249, 203,
            204, 208, 203, 239, 219, 212, 216, 197, 247, 197, 198, 218, 253, 222, 248, 202, 225, 225, 248, 232,
            250, 247, 205, 228, 232, 242, 193, 253, 243, 239, 170, 223, 241, 243, 248, 248, 224, 196, 249, 229,
            254, 211, 251, 246, 162, 142, 132, 153, 166, 128, 129, 136, 208, 171, 143, 140, 131, 213, 213, 168,
            149, 141, 157, 172, 142, 173, 153, 155, 128, 150, 131, 153, 163, 153, 159, 155, 165, 188, 166, 147,
            161, 160, 161, 252, 243, 233, 232, 185, 254, 241, 237, 229, 242, 163, 224, 239, 247, 243, 242, 175,
            183, 160, 191, 164, 164, 180, 177, 251, 88, 78, 91, 70, 91, 93, 79, 72, 81, 13, 68, 77,
            74, 116, 76, 68, 72, 94, 92, 25, 120, 86, 80, 88, 65, 19, 124, 94, 85, 86, 64, 92,
            101, 101, 123, 39, 103, 97, 101, 40, 114, 113, 111, 102, 116, 102, 105, 97, 123, 111, 121, 60,
            59, 111, 110, 114, 117, 97, 113, 124, 112, 126, 120, 112, 79, 78, 9, 25, 30, 11, 13, 25,
            3, 70, 42, 53, 36, 71, 51, 10, 8, 23, 28, 42, 22, 30, 14, 24, 22, 83, 54, 24,
            26, 18, 7, 120, 64, 102, 101, 100, 99, 12, 118, 17, 5, 0, 4, 18, 26, 0, 40, 42,
            56, 58, 52, 121, 10, 48, 51, 49, 114, 3, 49, 61, 51, 35, 32, 48, 138, 248, 220, 198,
            220, 202, 240, 225, 203, 205, 197, 213, 223, 215, 193, 214, 249, 129, 228, 254, 253, 251, 239, 225,
            245, 223, 223, 211, 215, 219, 148, 225, 229, 228, 228, 169, 222, 238, 224, 232, 246, 247, 229, 161,
            213, 243, 235, 247, 255, 199, 200, 248, 234, 235, 249, 239, 252, 208, 170, 205, 209, 212, 208, 198,
            182, 172, 132, 134, 140, 142, 128, 205, 182, 140, 143, 141, 198, 183, 133, 137, 159, 143, 140, 156,
            222, 172, 136, 146, 128, 150, 172, 188, 159, 132, 151, 182, 240, 151, 143, 138, 138, 156, 144, 138,
            174, 172, 162, 160, 170, 231, 144, 170, 181, 183, 248, 137, 191, 179, 185, 169, 166, 182, 240, 130,
            162, 184, 166, 176, 118, 127, 71, 70, 66, 92, 33, 39, 113, 70, 65, 83, 69, 79, 4, 65,
            77, 92, 24, 95, 87, 83, 89, 78, 18, 90, 94, 17, 80, 88, 88, 81, 111, 121, 50, 41,
            36, 107, 123, 106, 70, 102, 102, 96, 115, 107, 112, 71, 99, 89, 116, 118, 125, 116, 94, 100,
            94, 114, 105, 116, 100, 58, 52, 91, 5, 31, 72, 58, 11, 27, 76, 64, 46, 52, 53, 47,
            47, 51, 55, 85, 84, 75, 72, 87, 78, 81, 76, 77, 66, 81, 50, 40, 58, 54, 45, 48,
            24, 9, 17, 11, 2, 0, 15, 6, 57, 5, 41, 47, 34, 46, 42, 34, 122, 55, 57, 32,
            59, 45, 124, 60, 60, 55, 127, 62, 36, 119, 39, 33, 211, 199, 205, 218, 142, 220, 201, 193,
            199, 192, 212, 196, 194, 135, 208, 192, 215, 203, 212, 216, 202, 218, 156, 217, 192, 210, 199, 216,
            216, 208, 199, 184, 128, 205, 225, 229, 235, 175, 226, 226, 246, 163, 230, 238, 243, 233, 224, 191,
            186, 221, 241, 247, 250, 246, 242, 250, 178, 255, 241, 232, 243, 229, 180, 244, 132, 143, 199, 134,
            156, 207, 159, 153, 155, 143, 133, 146, 198, 142, 138, 197, 142, 158, 149, 137, 146, 158, 136, 152,
            210, 151, 130, 144, 129, 158, 154, 146, 185, 141, 161, 167, 170, 166, 162, 170, 226, 175, 161, 184,
            163, 181, 228, 164, 180, 191, 247, 182, 172, 255, 175, 169, 171, 191, 181, 162, 246, 177, 166, 186,
            71, 11, 73, 69, 66, 15, 72, 72, 68, 66, 85, 77, 82, 7, 80, 64, 87, 75, 84, 88,
            74, 90, 28, 89, 64, 82, 71, 88, 88, 80, 71, 118, 107, 101, 47, 125, 46, 96, 124, 104,
            108, 35, 100, 115, 103, 112, 109, 107, 125, 59, 21, 19, 91, 109, 110, 114, 96, 41, 48, 109,
            80, 120, 102, 120, 91, 102, 98, 100, 100, 66, 65, 64, 79, 78, 77, 76, 75, 74, 73, 72,
            87, 86, 85, 84, 83, 82, 81, 80, 95, 94, 93, 92, 91, 90, 89, 88, 103, 102, 101, 100,
            99, 98, 97, 96, 111, 110, 109, 108, 107, 106, 105, 104, 119, 118, 117, 116, 115, 114, 113, 112,
            127, 126, 125, 124, 123, 90, 94, 117, 214, 139, 254, 204, 220, 143, 140, 209, 130, 174, 170, 140,
            139, 138, 137, 136, 151, 150, 149, 148, 147, 146, 145, 144, 159, 158, 157, 156, 155, 154, 153, 152,
            167, 166, 165, 164, 163, 162, 161, 160, 175, 174, 173, 172, 171, 170, 169, 168, 183, 182, 181, 180,
            179, 178, 177, 176, 191, 190, 189, 188, 187, 186, 185, 184, 199, 198, 197, 228, 228, 221, 216, 220,
            211, 163, 176, 137, 135, 138, 178, 144, 178, 148, 150, 158, 178, 150, 146, 149, 198, 177, 195, 183,
            178, 179, 194, 196, 243, 252, 141, 252, 250, 141, 254, 251, 128, 247, 242, 242, 232, 244, 246, 244,
            158, 237, 225, 156, 231, 234, 158, 159, 227, 150, 226, 225, 229, 231, 144, 224, 28, 31, 29, 106,
            108, 108, 29, 30, 99, 22, 119, 18, 19, 19, 119, 99, 2, 12, 12, 110, 123, 109, 15, 8,
            6, 114, 3, 5, 7, 112, 7, 113, 56, 63, 57, 78, 61, 78, 79, 76, 70, 85, 69, 83,
            11, 13, 77, 107, 58, 104, 119, 116, 123, 63, 75, 116, 124, 119, 127, 102, 101, 55, 35, 53,
            58, 40, 68, 73, 26, 7, 9, 77, 50, 2, 12, 4, 18, 19, 1, 69, 30, 20, 29, 10,
            16, 88, 8, 93, 0, 22, 23, 16, 31, 25, 84, 19, 37, 40, 61, 58, 110, 56, 36, 40,
            44, 99, 52, 41, 35, 103, 41, 42, 47, 40, 61, 121, 61, 42, 46, 46, 61, 33, 112, 60,
            57, 33, 49, 38, 138, 202, 223, 200, 215, 143, 216, 197, 199, 205, 128, 195, 199, 196, 207, 139,
            183, 177, 236, 204, 204, 209, 156, 201, 218, 218, 195, 145, 208, 222, 204, 149, 229, 229, 168, 224,
            232, 175, 248, 229, 231, 163, 233, 242, 245, 242, 225, 165, 242, 250, 232, 233, 251, 241, 239, 189,
            251, 253, 176, 232, 249, 226, 230, 181, 186, 168, 198, 201, 161, 155, 132, 136, 144, 148, 137, 146,
            131, 203, 196, 145, 143, 137, 150, 217, 151, 139, 220, 146, 148, 149, 222, 165, 131, 133, 154, 213,
            133, 165, 232, 157, 166, 170, 236, 139, 171, 187, 169, 175, 161, 231, 148, 164, 174, 184, 176, 230,
            254, 132, 133, 184, 161, 252, 158, 190, 139, 142, 177, 166, 10, 101, 71, 112, 75, 92, 120, 69,
            71, 3, 73, 79, 85, 83, 69, 73, 86, 94, 92, 25, 72, 90, 78, 78, 91, 92, 94, 17,
            89, 81, 20, 127, 94, 73, 40, 93, 97, 96, 96, 45, 82, 98, 108, 100, 114, 115, 97, 118,
            58, 104, 109, 105, 110, 112, 110, 105, 97, 51, 101, 97, 54, 99, 123, 53, 43, 30, 28, 6,
            45, 46, 40, 77, 80, 83, 82, 87, 70, 8, 10, 9, 3, 85, 117, 115, 61, 16, 18, 9,
            19, 16, 4, 81, 3, 4, 84, 20, 62, 107, 33, 39, 40, 32, 12, 39, 54, 33, 55, 46,
            52, 43, 32, 107, 57, 52, 53, 121, 56, 48, 46, 125, 63, 60, 34, 52, 118, 54, 39, 38,
            195, 216, 220, 200, 192, 204, 201, 131, 232, 247, 226, 129, 242, 200, 203, 201, 154, 235, 217, 213,
            219, 203, 200, 216, 193, 249, 228, 243, 150, 227, 219, 218, 230, 171, 216, 232, 226, 234, 248, 249,
            231, 163, 228, 224, 242, 230, 164, 227, 243, 247, 253, 229, 180, 177, 248, 252, 230, 217, 196, 211,
            182, 195, 251, 250, 134, 203, 184, 136, 130, 138, 152, 153, 135, 195, 164, 128, 146, 134, 196, 131,
            149, 151, 156, 156, 140, 223, 140, 156, 134, 155, 202, 209, 188, 163, 182, 213, 158, 164, 167, 165,
            238, 159, 173, 161, 167, 183, 180, 164, 230, 131, 165, 177, 187, 251, 190, 176, 178, 186, 252, 179,
            179, 190, 181, 241, 246, 237, 244, 156, 71, 74, 79, 76, 93, 102, 65, 76, 69, 70, 83, 1,
            64, 72, 72, 65, 95, 73, 24, 87, 81, 75, 28, 91, 93, 70, 94, 85, 22, 94, 90, 21,
            78, 106, 124, 104, 46, 105, 99, 97, 102, 102, 114, 75, 82, 69, 36, 81, 117, 116, 116, 57,
            78, 126, 112, 120, 102, 103, 117, 49, 95, 122, 117, 114, 15, 24, 72, 15, 1, 3, 8, 8,
            16, 67, 64, 65, 92, 71, 45, 8, 27, 28, 29, 10, 94, 87, 18, 18, 6, 83, 22, 30,
            3, 25, 16, 92, 71, 65, 2, 29, 12, 111, 24, 34, 45, 47, 96, 17, 39, 43, 33, 49,
            46, 62, 120, 16, 51, 62, 59, 56, 33, 115, 54, 62, 58, 51, 49, 39, 138, 139, 136, 147,
            142, 230, 193, 204, 197, 198, 211, 172, 172, 141, 243, 204, 212, 223, 215, 206, 205, 159, 139, 151,
            136, 147, 241, 196, 194, 216, 217, 212, 254, 226, 235, 232, 226, 227, 172, 200, 236, 226, 226, 237,
            227, 227, 164, 214, 255, 239, 222, 246, 253, 234, 239, 189, 244, 230, 254, 242, 226, 254, 251, 251,
            153, 197, 175, 134, 130, 139, 137, 159, 182, 140, 143, 141, 182, 134, 136, 128, 142, 143, 157, 130,
            202, 198, 153, 201, 147, 146, 195, 193, 219, 192, 194, 198, 255, 230, 252, 253, 254, 254, 225, 244,
            167, 167, 165, 236, 255, 254, 247, 253, 233, 226, 190, 232, 230, 190, 238, 228, 175, 148, 191, 189,
            178, 178, 166, 156, 73, 68, 70, 7, 71, 76, 67, 120, 76, 70, 88, 81, 67, 68, 80, 64,
            94, 27, 93, 75, 76, 80, 78, 29, 93, 80, 83, 68, 68, 68, 14, 21, 90, 106, 100, 108,
            122, 123, 105, 45, 65, 108, 108, 109, 99, 100, 112, 108, 117, 117, 56, 112, 109, 63, 121, 112,
            98, 103, 105, 48, 82, 114, 114, 116, 31, 7, 28, 59, 11, 9, 63, 8, 14, 6, 3, 21,
            70, 51, 11, 10, 22, 91, 40, 24, 18, 26, 8, 9, 23, 39, 31, 30, 26, 87, 36, 20,
            38, 46, 60, 61, 43, 27, 35, 34, 46, 99, 16, 32, 42, 34, 48, 49, 63, 123, 31, 43,
            49, 42, 44, 120, 1, 18, 29, 1, 26, 18, 18, 26, 230, 239, 237, 251, 226, 238, 226, 234,
            135, 134, 240, 243, 233, 224, 246, 228, 247, 245, 249, 244, 251, 154, 153, 232, 225, 246, 226, 225,
            228, 248, 242, 252, 198, 206, 206, 198, 194, 203, 201, 223, 167, 211, 225, 245, 238, 212, 229, 232,
            234, 247, 253, 248, 253, 254, 248, 205, 243, 253, 245, 253, 167, 244, 249, 241, 184, 142, 132, 134,
            143, 139, 143, 128, 134, 176, 133, 128, 148, 132, 140, 134, 151, 159, 176, 156, 146, 143, 159, 144,
            150, 181, 159, 131, 130, 159, 151, 152, 174, 137, 169, 170, 165, 172, 161, 169, 138, 172, 173, 164,
            150, 166, 170, 160, 182, 233, 172, 184, 188, 172, 140, 188, 190, 182, 164, 165, 179, 164, 128, 180,
            72, 123, 73, 78, 75, 30, 120, 76, 64, 115, 65, 70, 67, 21, 71, 72, 84, 78, 110, 80,
            91, 72, 113, 82, 86, 86, 67, 69, 69, 90, 93, 102, 103, 106, 100, 101, 93, 98, 109, 97,
            110, 35, 73, 98, 105, 105, 112, 118, 119, 114, 85, 124, 122, 118, 105, 112, 95, 118, 116, 120,
            99, 122, 52, 92, 9, 4, 6, 29, 29, 2, 5, 33, 3, 17, 7, 4, 42, 6, 22, 2,
            31, 91, 49, 26, 17, 17, 8, 14, 31, 26, 35, 28, 23, 27, 24, 34, 35, 63, 32, 13,
            43, 60, 47, 30, 47, 34, 44, 45, 102, 14, 39, 42, 52, 123, 47, 48, 42, 55, 124, 25,
            55, 32, 51, 35, 63, 39, 32, 60, 197, 197, 220, 218, 195, 198, 225, 200, 198, 202, 213, 204,
            241, 206, 208, 205, 254, 222, 203, 218, 243, 218, 216, 212, 199, 222, 144, 248, 213, 216, 218, 149,
            221, 226, 252, 225, 174, 203, 233, 254, 225, 241, 233, 241, 242, 238, 235, 235, 238, 232, 245, 240,
            210, 254, 238, 250, 247, 196, 249, 229, 254, 211, 241, 230, 137, 167, 137, 155, 137, 138, 204, 164,
            129, 140, 142, 193, 145, 142, 144, 141, 218, 191, 157, 138, 157, 141, 149, 141, 134, 154, 159, 159,
            162, 152, 155, 153, 153, 191, 186, 160, 190, 156, 169, 189, 163, 177, 161, 181, 169, 181, 245, 177,
            169, 182, 177, 147, 171, 178, 172, 137, 189, 148, 191, 241, 162, 184, 244, 133, 75, 71, 77, 93,
            90, 74, 12, 3, 12, 13, 84, 82, 75, 78, 119, 64, 78, 122, 75, 113, 81, 82, 89, 110,
            87, 71, 16, 114, 67, 69, 70, 80, 100, 127, 40, 89, 111, 99, 105, 121, 118, 102, 32, 64,
            117, 39, 76, 106, 119, 126, 76, 118, 113, 115, 79, 105, 96, 122, 96, 66, 115, 103, 117, 103,
            11, 31, 7, 27, 92, 27, 31, 0, 11, 33, 1, 2, 13, 36, 11, 9, 21, 9, 59, 17,
            31, 17, 27, 24, 82, 49, 17, 18, 29, 16, 6, 26, 63, 37, 44, 105, 13, 32, 32, 34,
            48, 99, 110, 111, 104, 50, 39, 2, 53, 55, 60, 60, 44, 10, 63, 13, 51, 63, 53, 37,
            34, 50, 23, 58, 196, 223, 218, 198, 194, 158, 144, 227, 205, 215, 128, 242, 195, 211, 154, 233,
            213, 216, 217, 213, 246, 208, 209, 216, 226, 210, 220, 212, 194, 195, 209, 149, 183, 171, 133, 131,
            194, 224, 239, 236, 238, 203, 239, 236, 227, 215, 229, 233, 255, 239, 236, 252, 217, 237, 243, 232,
            226, 179, 173, 177, 223, 249, 226, 244, 134, 130, 140, 201, 190, 142, 128, 136, 150, 151, 133, 193,
            161, 149, 139, 144, 138, 219, 179, 156, 135, 209, 220, 169, 154, 150, 208, 161, 151, 155, 145, 129,
            190, 174, 232, 142, 188, 160, 185, 189, 226, 174, 169, 166, 174, 179, 228, 173, 187, 173, 189, 249,
            188, 186, 185, 179, 242, 183, 181, 189, 179, 163, 177, 177, 4, 126, 70, 66, 64, 64, 91, 67,
            2, 70, 82, 83, 73, 85, 4, 77, 91, 75, 72, 92, 80, 76, 28, 74, 90, 86, 94, 17,
            69, 95, 91, 66, 99, 101, 111, 41, 126, 110, 96, 104, 118, 119, 101, 33, 103, 105, 96, 37,
            106, 122, 116, 124, 106, 107, 121, 61, 117, 97, 127, 100, 102, 45, 52, 80, 24, 25, 7, 27,
            78, 24, 4, 8, 12, 67, 19, 9, 9, 16, 13, 11, 29, 91, 44, 24, 28, 95, 70, 93,
            127, 121, 61, 16, 21, 5, 27, 85, 57, 40, 58, 32, 62, 59, 118, 109, 79, 73, 3, 46,
            43, 42, 37, 43, 62, 123, 59, 53, 55, 60, 55, 56, 54, 105, 112, 92, 92, 26, 53, 54,
            216, 196, 146, 137, 163, 165, 227, 221, 199, 205, 128, 231, 207, 203, 193, 159, 154, 244, 200, 220,
            208, 159, 218, 212, 222, 214, 144, 212, 196, 197, 219, 199, 176, 171, 168, 161, 200, 230, 224, 232,
            162, 237, 225, 236, 227, 189, 164, 172, 196, 216, 198, 218, 176, 192, 244, 252, 230, 240, 248, 212,
            228, 229, 251, 231, 202, 156, 128, 140, 128, 207, 133, 131, 145, 134, 146, 149, 143, 137, 131, 197,
            152, 151, 151, 154, 149, 197, 220, 188, 145, 135, 153, 135, 147, 179, 155, 150, 191, 166, 173, 167,
            186, 157, 169, 170, 167, 173, 138, 149, 132, 147, 171, 170, 182, 139, 185, 181, 187, 171, 168, 184,
            161, 222, 221, 219, 133, 178, 160, 245, 92, 74, 90, 64, 79, 77, 64, 72, 81, 25, 0, 28,
            14, 84, 65, 81, 76, 90, 74, 25, 28, 29, 28, 20, 63, 118, 66, 67, 89, 69, 20, 70,
            111, 127, 124, 96, 96, 104, 44, 123, 99, 113, 105, 96, 100, 107, 97, 63, 58, 59, 38, 39,
            32, 63, 17, 23, 70, 102, 98, 127, 54, 120, 122, 53, 6, 10, 17, 12, 28, 85, 76, 96,
            104, 55, 21, 19, 8, 71, 11, 3, 28, 91, 20, 24, 7, 26, 14, 71, 82, 126, 122, 55,
            4, 18, 17, 15, 47, 107, 36, 40, 55, 42, 62, 119, 98, 78, 74, 21, 46, 38, 51, 101,
            54, 58, 33, 60, 44, 101, 124, 53, 34, 48, 63, 61, 57, 37, 60, 37, 198, 202, 209, 204,
            220, 199, 220, 195, 195, 206, 197, 201, 214, 198, 202, 194, 210, 203, 203, 218, 223, 211, 217, 213,
            194, 192, 192, 208, 213, 210, 185, 191, 207, 249, 250, 230, 252, 175, 255, 232, 246, 163, 227, 238,
            234, 232, 246, 191, 186, 150, 146, 220, 236, 237, 243, 239, 178, 224, 245, 229, 182, 219, 245, 236,
            143, 153, 210, 201, 227, 229, 169, 159, 144, 140, 146, 193, 149, 130, 144, 197, 182, 146, 150, 156,
            138, 134, 140, 152, 200, 211, 253, 251, 179, 133, 134, 154, 184, 235, 187, 172, 186, 239, 175, 184,
            176, 177, 165, 175, 178, 231, 136, 172, 180, 190, 172, 160, 174, 186, 252, 174, 177, 178, 188, 180,
            236, 247, 217, 223, 111, 89, 90, 70, 92, 15, 95, 72, 86, 3, 116, 68, 94, 83, 119, 81,
            67, 87, 93, 3, 30, 50, 54, 120, 64, 65, 95, 67, 22, 68, 81, 65, 42, 79, 97, 100,
            93, 123, 117, 97, 103, 57, 32, 98, 107, 107, 97, 100, 126, 126, 106, 106, 106, 102, 112, 120,
            31, 25, 85, 99, 100, 120, 102, 53, 25, 14, 28, 73, 35, 3, 9, 12, 6, 6, 18, 50,
            18, 30, 8, 0, 64, 91, 117, 115, 59, 13, 14, 18, 0, 83, 3, 20, 2, 87, 32, 20,
            40, 39, 45, 26, 58, 54, 32, 40, 120, 99, 31, 44, 42, 34, 37, 33, 63, 41, 7, 52,
            50, 58, 61, 57, 55, 33, 93, 113, 91, 127, 35, 61, 195, 199, 205, 137, 134, 145, 140, 133,
            197, 198, 212, 215, 199, 213, 132, 130, 217, 214, 220, 216, 221, 203, 213, 203, 215, 154, 144, 129,
            159, 151, 156, 214, 229, 230, 229, 232, 224, 235, 172, 253, 227, 246, 243, 228, 175, 174, 137, 167,
            184, 235, 249, 236, 237, 250, 236, 252, 231, 224, 245, 177, 230, 246, 225, 230, 143, 203, 202, 203,
            198, 140, 131, 128, 143, 130, 142, 133, 198, 185, 135, 187, 153, 210, 166, 154, 160, 156, 212, 213,
            130, 129, 159, 150, 152, 223, 151, 154, 167, 166, 169, 167, 170, 239, 229, 229, 178, 177, 169, 175,
            165, 238, 237, 200, 151, 186, 187, 171, 177, 255, 185, 175, 160, 188, 162, 235, 246, 148, 181, 187,
            13, 95, 8, 79, 71, 65, 72, 13, 81, 76, 85, 83, 69, 66, 4, 71, 86, 84, 91, 82,
            30, 91, 78, 92, 69, 90, 94, 86, 12, 23, 57, 63, 7, 1, 91, 108, 98, 106, 111, 121,
            34, 106, 110, 114, 99, 117, 112, 108, 117, 117, 56, 105, 113, 118, 114, 105, 50, 117, 127, 99,
            54, 117, 120, 122, 9, 0, 72, 10, 3, 11, 45, 9, 6, 34, 4, 5, 5, 10, 0, 55,
            31, 22, 23, 15, 27, 45, 25, 16, 29, 5, 21, 1, 24, 50, 16, 28, 62, 9, 61, 61,
            58, 32, 34, 62, 33, 46, 36, 19, 51, 41, 22, 48, 52, 56, 53, 61, 11, 47, 63, 48,
            54, 23, 63, 38, 56, 39, 58, 29, 207, 202, 204, 204, 220, 220, 192, 207, 230, 198, 211, 194,
            212, 206, 212, 209, 211, 212, 214, 253, 219, 204, 223, 207, 219, 195, 196, 216, 217, 217, 148, 155,
            164, 165, 168, 167, 160, 161, 172, 163, 172, 173, 205, 232, 229, 245, 235, 246, 245, 253, 236, 185,
            205, 254, 242, 238, 178, 192, 245, 227, 255, 241, 248, 247, 164, 138, 133, 140, 190, 142, 128, 136,
            150, 151, 133, 193, 168, 134, 137, 128, 138, 149, 186, 140, 138, 139, 147, 147, 129, 159, 146, 189,
            151, 149, 145, 153, 134, 170, 170, 172, 162, 172, 161, 169, 142, 170, 174, 164, 131, 163, 173, 177,
            151, 180, 188, 188, 129, 128, 131, 130, 141, 140, 143, 142, 137, 136, 139, 138, 117, 116, 119, 118,
            113, 112, 115, 114, 125, 124, 127, 126, 121, 120, 123, 122, 101, 100, 103, 102, 97, 96, 99, 98,
            109, 108, 111, 110, 105, 104, 107, 106, 85, 84, 87, 86, 81, 108, 97, 105, 81, 115, 97, 98,
            99, 100, 105, 97, 86, 114, 118, 124, 125, 114, 120, 81, 115, 113, 117, 125, 87, 101, 119, 125,
            3, 31, 13, 10, 26, 12, 1, 9, 33, 12, 13, 12, 7, 9, 0, 33, 31, 29, 86, 48,
            19, 30, 27, 24, 17, 30, 20, 50, 25, 26, 25, 20, 36, 47, 12, 44, 40, 12, 35, 32,
            47, 34, 46, 37, 102, 9, 37, 40, 63, 86, 82, 187, 202, 223, 190, 201, 210, 177, 196, 209,
            180, 195, 212, 183, 62, 43, 74, 61, 46, 77, 56, 45, 175, 169, 228, 196, 213, 196, 214, 204,
            202, 207, 209, 214, 208, 159, 200, 213, 219, 192, 144, 216, 197, 151, 213, 219, 229, 255, 224, 236,
            252, 175, 224, 226, 236, 228, 160, 238, 232, 226, 164, 233, 245, 245, 255, 185, 242, 240, 242, 250,
            178, 255, 255, 255, 241, 183, 248, 250, 132, 140, 200, 134, 128, 138, 204, 154, 139, 143, 140, 193,
            143, 147, 196, 130, 149, 219, 156, 150, 137, 145, 220, 137, 157, 211, 194, 209, 154, 158, 154, 144,
            185, 244, 197, 195, 153, 166, 184, 165, 226, 241, 224, 173, 175, 169, 161, 182, 250, 180, 190, 249,
            170, 186, 164, 169, 161, 222, 218, 134, 190, 182, 160, 245, 75, 73, 71, 92, 90, 15, 31, 13,
            78, 74, 78, 68, 85, 24, 41, 47, 109, 83, 89, 77, 30, 94, 94, 82, 71, 71, 16, 80,
            82, 83, 93, 91, 109, 43, 124, 97, 107, 47, 56, 121, 106, 60, 13, 11, 40, 41, 42, 102,
            119, 117, 109, 88, 122, 123, 93, 121, 118, 80, 127, 124, 123, 118, 122, 113, 40, 30, 28, 29,
            1, 1, 56, 2, 13, 15, 51, 21, 20, 14, 20, 40, 31, 21, 13, 48, 10, 26, 17, 60,
            22, 23, 80, 50, 25, 26, 25, 20, 36, 47, 104, 11, 59, 59, 56, 34, 44, 48, 1, 37,
            34, 11, 37, 39, 63, 55, 12, 54, 49, 51, 15, 41, 32, 58, 32, 28, 51, 57, 33, 28,
            222, 206, 197, 232, 202, 203, 140, 225, 195, 193, 197, 205, 231, 195, 192, 246, 202, 218, 219, 220,
            234, 208, 211, 209, 225, 199, 194, 216, 198, 250, 209, 219, 255, 194, 252, 236, 227, 206, 232, 233,
            162, 208, 240, 224, 229, 226, 197, 225, 254, 215, 241, 247, 251, 204, 249, 237, 243, 225, 241, 229,
            249, 229, 192, 250, 133, 135, 187, 157, 156, 134, 156, 160, 135, 141, 149, 168, 146, 130, 137, 164,
            158, 159, 216, 181, 151, 145, 153, 221, 161, 150, 128, 144, 132, 150, 128, 154, 184, 187, 166, 132,
            161, 186, 191, 168, 143, 172, 182, 164, 132, 168, 182, 161, 191, 169, 173, 186, 142, 190, 176, 184,
            166, 167, 181, 146, 185, 185, 160, 167, 69, 71, 202, 189, 174, 205, 184, 173, 192, 183, 160, 195,
            178, 167, 198, 177, 186, 217, 172, 185, 220, 171, 188, 223, 166, 179, 210, 165, 182, 213, 160, 181,
            232, 159, 136, 235, 154, 143, 238, 153, 130, 225, 148, 129, 228, 147, 132, 231, 142, 155, 250, 141,
            158, 253, 136, 157, 240, 135, 144, 243, 130, 151, 246, 129, 234, 137, 252, 233, 140, 251, 236, 143,
            246, 227}

        ' This transform rewrites the array in place and XOR undoes itself. Running it a second
        ' time on the same array would turn the bytes back into stored form. It runs only here,
        ' and the shared constructor runs once, so each byte is transformed exactly once.
        For index As Integer = 0 To EncodedData.Length - 1
            ' The Byte Xor Integer expression is evaluated as Integer. Once index passes 255, its
            ' high bits survive the XOR. For example, at position 300 (&H12C) the result has bit 8
            ' set and is at least 256. Without the And &HFF mask, CByte would throw
            ' OverflowException there. The mask keeps only the low eight bits, so the key bytes
            ' repeat every 256 positions.
            EncodedData(index) = CByte((EncodedData(index) Xor index Xor 170) And &HFF)
        Next

    End Sub

#End Region

#Region " miglioramenti "

    ''' <summary>
    ''' This decodes one entry and fills its cache slot. The index argument is the cache slot. The
    ''' offset and length arguments are a byte range in EncodedData, not a character range. If
    ''' offset + length runs past the end of the array, GetString throws ArgumentOutOfRangeException
    ''' and the slot stays Nothing. The next call then tries again.
    ''' </summary>
    Private Shared Function DecodeString(ByVal index As Integer, ByVal offset As Integer, ByVal length As Integer) As String
        ' The length argument counts UTF-8 bytes. A character outside ASCII takes two to four
        ' bytes, so the resulting string can be shorter than the byte length. Each range must
        ' start and end on a character boundary. If it does not, the default UTF-8 decoder puts
        ' U+FFFD in place of the broken sequence and no exception is raised.
        Dim value As String = Encoding.UTF8.GetString(EncodedData, offset, length)
        ' The value is stored before it is returned, so later calls take the If fast path. Two
        ' threads making the first call together can both decode. Each builds a string from the
        ' same bytes, and whichever store lands last stays.
        CachedStrings(index) = value
        ' Returning the local instead of reading CachedStrings(index) again means this call hands
        ' back the string it just built, even if another thread stores into the same slot between
        ' the two statements.
        Return value
    End Function

    ''' <summary>
    ''' Every accessor follows this pattern. If() returns the cached slot when it is not Nothing and
    ''' calls DecodeString only otherwise. The three literals are the slot, the byte offset and the
    ''' byte length. Entry 0 covers bytes 0 through 8.
    ''' </summary>
    Public Shared Function GetString0() As String
        ' The first call runs DecodeString(0, 0, 9), which reads EncodedData(0) through
        ' EncodedData(8). After the slot is filled, calls return it and never read EncodedData
        ' again.
        Return If(CachedStrings(0), DecodeString(0, 0, 9))
    End Function

    ''' <summary>
    ''' Offsets are cumulative. Each entry starts where the previous one ended: 0 + 9 = 9 here, then
    ''' 9 + 9 = 18 for entry 2. A length change in one entry must shift the offset of every later
    ''' accessor by the same amount.
    ''' </summary>
    Public Shared Function GetString1() As String
        ' Bytes 9 through 17 are read on the first call. Each byte yields at most one UTF-16 unit,
        ' so String.Length is at most 9.
        Return If(CachedStrings(1), DecodeString(1, 9, 9))
    End Function

    ''' <summary>
    ''' A slot literal must belong to one accessor only. If two accessors passed the same slot,
    ''' whichever ran first would fill it. The other would then return that string from the If fast
    ''' path and never read its own bytes.
    ''' </summary>
    Public Shared Function GetString2() As String
        ' This covers bytes 18 through 27. Its 10 bytes end where entry 3 begins, at 28.
        Return If(CachedStrings(2), DecodeString(2, 18, 10))
    End Function

    ''' <summary>
    ''' Each accessor reads only its own slot, so callers may use any subset in any order. An entry
    ''' that is never requested is never decoded, and its slot stays Nothing.
    ''' </summary>
    Public Shared Function GetString3() As String
        ' This covers bytes 28 through 34, so 28 + 7 = 35 is where entry 4 starts.
        Return If(CachedStrings(3), DecodeString(3, 28, 7))
    End Function

    ''' <summary>
    ''' A negative offset or length would also make Encoding.GetString throw
    ''' ArgumentOutOfRangeException. Every offset and length literal in this class is zero or
    ''' positive.
    ''' </summary>
    Public Shared Function GetString4() As String
        ' This covers bytes 35 through 45. An 11-byte range gives a String.Length of at most 11,
        ' and fewer if a character takes several bytes.
        Return If(CachedStrings(4), DecodeString(4, 35, 11))
    End Function

    Public Shared Function GetString5() As String
        ' This starts at 46 = 35 + 11 and ends at 50, leaving 51 for entry 6.
        Return If(CachedStrings(5), DecodeString(5, 46, 5))
    End Function

    ''' <summary>
    ''' If a range split a multibyte character between two entries, nothing would throw. Both
    ''' neighbours would decode with U+FFFD in place of the broken bytes, so a wrong length can go
    ''' unnoticed until the text is shown.
    ''' </summary>
    Public Shared Function GetString6() As String
        ' Thirteen bytes, 51 through 63. Entry 7 picks up at 64.
        Return If(CachedStrings(6), DecodeString(6, 51, 13))
    End Function

    Public Shared Function GetString7() As String
        ' This covers bytes 64 through 67, so it holds at most four UTF-16 units.
        Return If(CachedStrings(7), DecodeString(7, 64, 4))
    End Function

    ''' <summary>
    ''' Once cached, the accessor returns the same String instance on every call, so two results are
    ''' equal by reference as well as by value. Callers cannot alter it, because .NET strings are
    ''' immutable.
    ''' </summary>
    Public Shared Function GetString8() As String
        ' This covers bytes 68 through 72. Entry 9 starts at 68 + 5 = 73.
        Return If(CachedStrings(8), DecodeString(8, 68, 5))
    End Function

    Public Shared Function GetString9() As String
        ' This covers bytes 73 through 78 and ends where entry 10 begins, at 79.
        Return If(CachedStrings(9), DecodeString(9, 73, 6))
    End Function

    Public Shared Function GetString10() As String
        ' This has the same length as entry 9 but its own range, 79 through 84, so the two are
        ' decoded and cached separately.
        Return If(CachedStrings(10), DecodeString(10, 79, 6))
    End Function

    ''' <summary>
    ''' CachedStrings is Friend and writable. Code in the same assembly that stores a non-Nothing
    ''' value in a slot makes the matching accessor return that value without decoding. Storing
    ''' Nothing makes the next call decode again.
    ''' </summary>
    Public Shared Function GetString11() As String
        ' This covers bytes 85 through 91. Entry 12 starts at 92.
        Return If(CachedStrings(11), DecodeString(11, 85, 7))
    End Function

    Public Shared Function GetString12() As String
        ' This covers bytes 92 through 98, then entry 13 begins at 99.
        Return If(CachedStrings(12), DecodeString(12, 92, 7))
    End Function

    Public Shared Function GetString13() As String
        ' Entries 13, 14 and 15 are six bytes each, so their offsets step by six: 99, 105, 111.
        Return If(CachedStrings(13), DecodeString(13, 99, 6))
    End Function

    ''' <summary>
    ''' EncodedData is Friend and writable too. A later change to its bytes affects only entries not
    ''' yet cached. A slot that already holds a string keeps returning it.
    ''' </summary>
    Public Shared Function GetString14() As String
        ' This covers bytes 105 through 110.
        Return If(CachedStrings(14), DecodeString(14, 105, 6))
    End Function

    Public Shared Function GetString15() As String
        ' This covers bytes 111 through 116. The next byte, 117, is the single byte of entry 16.
        Return If(CachedStrings(15), DecodeString(15, 111, 6))
    End Function

    ''' <summary>
    ''' A one-byte entry can only be a single ASCII character, because any other character needs
    ''' more than one UTF-8 byte.
    ''' </summary>
    Public Shared Function GetString16() As String
        ' Only EncodedData(117) is read. Entry 17 starts at 118.
        Return If(CachedStrings(16), DecodeString(16, 117, 1))
    End Function

    ''' <summary>
    ''' Calling any accessor is a use of the class. Whichever accessor runs first triggers the
    ''' shared constructor and the transform of the whole array before its own slot is read.
    ''' </summary>
    Public Shared Function GetString17() As String
        ' Nine bytes, 118 through 126.
        Return If(CachedStrings(17), DecodeString(17, 118, 9))
    End Function

    Public Shared Function GetString18() As String
        ' This covers bytes 127 through 136. Entry 19 starts at 127 + 10 = 137.
        Return If(CachedStrings(18), DecodeString(18, 127, 10))
    End Function

    Public Shared Function GetString19() As String
        ' Four bytes, 137 through 140.
        Return If(CachedStrings(19), DecodeString(19, 137, 4))
    End Function

    ''' <summary>
    ''' The decoded bytes and every cached string are held in Shared fields that nothing here
    ''' clears. They stay in memory as long as the class is loaded.
    ''' </summary>
    Public Shared Function GetString20() As String
        ' At 26 bytes this is the longest entry so far, covering 141 through 166. Entry 21 starts
        ' at 167.
        Return If(CachedStrings(20), DecodeString(20, 141, 26))
    End Function

    ''' <summary>
    ''' An exception from Encoding.GetString is caught neither here nor in DecodeString. It passes
    ''' straight out of the accessor to its caller.
    ''' </summary>
    Public Shared Function GetString21() As String
        ' This covers bytes 167 through 179.
        Return If(CachedStrings(21), DecodeString(21, 167, 13))
    End Function

    Public Shared Function GetString22() As String
        ' This is also 13 bytes, 180 through 192. Entries of matching length share no bytes and no
        ' cache slot.
        Return If(CachedStrings(22), DecodeString(22, 180, 13))
    End Function

    Public Shared Function GetString23() As String
        ' This covers bytes 193 through 201.
        Return If(CachedStrings(23), DecodeString(23, 193, 9))
    End Function

    ''' <summary>
    ''' Checked one by one, all 233 accessors form an unbroken chain. Each offset equals the
    ''' previous offset plus the previous length, with no gap, and no overlap except where the empty
    ''' entry 27 shares offset 225.
    ''' </summary>
    Public Shared Function GetString24() As String
        ' This covers bytes 202 through 210.
        Return If(CachedStrings(24), DecodeString(24, 202, 9))
    End Function

    Public Shared Function GetString25() As String
        ' This covers bytes 211 through 222 and ends just before the two-byte entry 26.
        Return If(CachedStrings(25), DecodeString(25, 211, 12))
    End Function

    Public Shared Function GetString26() As String
        ' Two bytes, 223 and 224. They are either two ASCII characters or one character encoded in
        ' two UTF-8 bytes.
        Return If(CachedStrings(26), DecodeString(26, 223, 2))
    End Function

    ''' <summary>
    ''' Length 0 decodes to an empty string. That is not Nothing, so it is cached like any other
    ''' entry and this call decodes only once. Its offset is not read for data, but it still follows
    ''' the chain, 223 + 2 = 225.
    ''' </summary>
    Public Shared Function GetString27() As String
        ' With length 0 no byte is read, so no edit to EncodedData can change this entry's value.
        ' Only its slot and its place in the offset chain matter.
        Return If(CachedStrings(27), DecodeString(27, 225, 0))
    End Function

    ''' <summary>
    ''' This shares offset 225 with entry 27, which is allowed only because entry 27 has length 0.
    ''' It covers byte 225 alone, and the next entry starts at 225 + 1 = 226.
    ''' </summary>
    Public Shared Function GetString28() As String
        Return If(CachedStrings(28), DecodeString(28, 225, 1))
    End Function

    Public Shared Function GetString29() As String
        ' Three bytes, 226 through 228. Entry 30 starts at 229.
        Return If(CachedStrings(29), DecodeString(29, 226, 3))
    End Function

    ''' <summary>
    ''' Entry 30 is the first entry to contain a position past 255. For its bytes, the And &amp;HFF
    ''' mask in the shared constructor starts to matter.
    ''' </summary>
    Public Shared Function GetString30() As String
        ' This covers 43 bytes, 229 through 271. It straddles position 256, where the key sequence
        ' starts again from its first value.
        Return If(CachedStrings(30), DecodeString(30, 229, 43))
    End Function

    Public Shared Function GetString31() As String
        ' This covers bytes 272 through 312. Entry 32 starts at 272 + 41 = 313.
        Return If(CachedStrings(31), DecodeString(31, 272, 41))
    End Function

    Public Shared Function GetString32() As String
        ' This covers bytes 313 through 350.
        Return If(CachedStrings(32), DecodeString(32, 313, 38))
    End Function

    Public Shared Function GetString33() As String
        ' This covers bytes 351 through 389. Entry 34 begins at 390.
        Return If(CachedStrings(33), DecodeString(33, 351, 39))
    End Function

    ''' <summary>
    ''' Offsets from 256 upward still index the decoded array directly. The 256-byte key period
    ''' applies only to the stored form and plays no part in these literals.
    ''' </summary>
    Public Shared Function GetString34() As String
        ' Thirty bytes, 390 through 419.
        Return If(CachedStrings(34), DecodeString(34, 390, 30))
    End Function

    Public Shared Function GetString35() As String
        ' Four bytes, 420 through 423.
        Return If(CachedStrings(35), DecodeString(35, 420, 4))
    End Function

    Public Shared Function GetString36() As String
        ' Entries 36, 37 and 38 are seven bytes each, so their offsets run 424, 431, 438.
        Return If(CachedStrings(36), DecodeString(36, 424, 7))
    End Function

    Public Shared Function GetString37() As String
        ' This covers bytes 431 through 437.
        Return If(CachedStrings(37), DecodeString(37, 431, 7))
    End Function

    Public Shared Function GetString38() As String
        ' This covers bytes 438 through 444. Entry 39 starts at 445.
        Return If(CachedStrings(38), DecodeString(38, 438, 7))
    End Function

    Public Shared Function GetString39() As String
        ' Eleven bytes, 445 through 455.
        Return If(CachedStrings(39), DecodeString(39, 445, 11))
    End Function

    Public Shared Function GetString40() As String
        ' This covers bytes 456 through 462.
        Return If(CachedStrings(40), DecodeString(40, 456, 7))
    End Function

    Public Shared Function GetString41() As String
        ' This covers bytes 463 through 466.
        Return If(CachedStrings(41), DecodeString(41, 463, 4))
    End Function

    ''' <summary>
    ''' Length 1 occurs for entries 16, 28, 42, 44, 47, 54, 144, 151, 178, 179 and 187. Each of them
    ''' must be one ASCII character to decode without a replacement character.
    ''' </summary>
    Public Shared Function GetString42() As String
        ' One byte, EncodedData(467), so a single ASCII character.
        Return If(CachedStrings(42), DecodeString(42, 467, 1))
    End Function

    Public Shared Function GetString43() As String
        ' This covers bytes 468 through 472, between the one-byte entries 42 and 44.
        Return If(CachedStrings(43), DecodeString(43, 468, 5))
    End Function

    Public Shared Function GetString44() As String
        ' One byte at 473. A length error in entry 43 would make this read a byte that belongs to
        ' a neighbour.
        Return If(CachedStrings(44), DecodeString(44, 473, 1))
    End Function

    Public Shared Function GetString45() As String
        ' This covers bytes 474 through 480.
        Return If(CachedStrings(45), DecodeString(45, 474, 7))
    End Function

    Public Shared Function GetString46() As String
        ' This covers bytes 481 through 487.
        Return If(CachedStrings(46), DecodeString(46, 481, 7))
    End Function

    Public Shared Function GetString47() As String
        ' One byte at 488, just before the 54-byte entry 48.
        Return If(CachedStrings(47), DecodeString(47, 488, 1))
    End Function

    ''' <summary>
    ''' From here the entries grow into the tens of bytes. The chain still holds, 489 + 54 = 543 for
    ''' entry 49.
    ''' </summary>
    Public Shared Function GetString48() As String
        ' This covers bytes 489 through 542. Position 489 And &HFF is 233, so its stored bytes
        ' were keyed with the same values used at position 233.
        Return If(CachedStrings(48), DecodeString(48, 489, 54))
    End Function

    Public Shared Function GetString49() As String
        ' This covers bytes 543 through 560.
        Return If(CachedStrings(49), DecodeString(49, 543, 18))
    End Function

    ''' <summary>
    ''' Nothing checks that a slot literal matches the method's number. The pairing rests only on
    ''' the first argument in each accessor, so a copied accessor with an unchanged slot would
    ''' collide with the original.
    ''' </summary>
    Public Shared Function GetString50() As String
        ' This covers bytes 561 through 608. Entry 51 starts at 561 + 48 = 609.
        Return If(CachedStrings(50), DecodeString(50, 561, 48))
    End Function

    Public Shared Function GetString51() As String
        ' Sixty-two bytes, 609 through 670.
        Return If(CachedStrings(51), DecodeString(51, 609, 62))
    End Function

    Public Shared Function GetString52() As String
        ' This covers bytes 671 through 689.
        Return If(CachedStrings(52), DecodeString(52, 671, 19))
    End Function

    Public Shared Function GetString53() As String
        ' This covers bytes 690 through 698.
        Return If(CachedStrings(53), DecodeString(53, 690, 9))
    End Function

    Public Shared Function GetString54() As String
        ' A single byte at 699.
        Return If(CachedStrings(54), DecodeString(54, 699, 1))
    End Function

    Public Shared Function GetString55() As String
        ' This covers bytes 700 through 704.
        Return If(CachedStrings(55), DecodeString(55, 700, 5))
    End Function

    Public Shared Function GetString56() As String
        ' Another 62-byte range, 705 through 766. It has the same length as entry 51 but its own
        ' bytes and slot.
        Return If(CachedStrings(56), DecodeString(56, 705, 62))
    End Function

    Public Shared Function GetString57() As String
        ' This covers bytes 767 through 773. Position 768 is 3 × 256, so the key sequence restarts
        ' inside this entry.
        Return If(CachedStrings(57), DecodeString(57, 767, 7))
    End Function

    Public Shared Function GetString58() As String
        ' Three bytes, 774 through 776.
        Return If(CachedStrings(58), DecodeString(58, 774, 3))
    End Function

    ''' <summary>
    ''' Long entries cost nothing until first requested. The shared constructor transforms the whole
    ''' array, but the UTF-8 decode of a range happens only inside DecodeString.
    ''' </summary>
    Public Shared Function GetString59() As String
        ' Sixty bytes, 777 through 836.
        Return If(CachedStrings(59), DecodeString(59, 777, 60))
    End Function

    Public Shared Function GetString60() As String
        ' This covers bytes 837 through 855.
        Return If(CachedStrings(60), DecodeString(60, 837, 19))
    End Function

    Public Shared Function GetString61() As String
        ' This covers bytes 856 through 877.
        Return If(CachedStrings(61), DecodeString(61, 856, 22))
    End Function

    Public Shared Function GetString62() As String
        ' This covers bytes 878 through 901.
        Return If(CachedStrings(62), DecodeString(62, 878, 24))
    End Function

    Public Shared Function GetString63() As String
        ' Thirty-one bytes, 902 through 932.
        Return If(CachedStrings(63), DecodeString(63, 902, 31))
    End Function

    Public Shared Function GetString64() As String
        ' This covers bytes 933 through 939, the last before the 100-byte entry 65.
        Return If(CachedStrings(64), DecodeString(64, 933, 7))
    End Function

    ''' <summary>
    ''' This is a 100-byte entry covering bytes 940 through 1039. Entry 66 therefore starts at 1040.
    ''' </summary>
    Public Shared Function GetString65() As String
        ' Position 1024 = 4 × 256 falls inside this range, so the key sequence restarts partway
        ' through the entry.
        Return If(CachedStrings(65), DecodeString(65, 940, 100))
    End Function

    Public Shared Function GetString66() As String
        ' Seventy-five bytes, 1040 through 1114.
        Return If(CachedStrings(66), DecodeString(66, 1040, 75))
    End Function

    Public Shared Function GetString67() As String
        ' This covers bytes 1115 through 1148.
        Return If(CachedStrings(67), DecodeString(67, 1115, 34))
    End Function

    Public Shared Function GetString68() As String
        ' This covers bytes 1149 through 1154.
        Return If(CachedStrings(68), DecodeString(68, 1149, 6))
    End Function

    Public Shared Function GetString69() As String
        ' Three bytes, 1155 through 1157, right before the 130-byte entry 70.
        Return If(CachedStrings(69), DecodeString(69, 1155, 3))
    End Function

    ''' <summary>
    ''' This is a 130-byte entry covering bytes 1158 through 1287. Entry 71 starts at 1288.
    ''' </summary>
    Public Shared Function GetString70() As String
        ' This is the second longest entry. Only entry 219 is longer.
        Return If(CachedStrings(70), DecodeString(70, 1158, 130))
    End Function

    Public Shared Function GetString71() As String
        ' This covers bytes 1288 through 1304.
        Return If(CachedStrings(71), DecodeString(71, 1288, 17))
    End Function

    Public Shared Function GetString72() As String
        ' Thirty-two bytes, 1305 through 1336.
        Return If(CachedStrings(72), DecodeString(72, 1305, 32))
    End Function

    Public Shared Function GetString73() As String
        ' Entries 73 and 74 are both 35 bytes: 1337 through 1371, then 1372 through 1406.
        Return If(CachedStrings(73), DecodeString(73, 1337, 35))
    End Function

    Public Shared Function GetString74() As String
        ' This covers bytes 1372 through 1406.
        Return If(CachedStrings(74), DecodeString(74, 1372, 35))
    End Function

    Public Shared Function GetString75() As String
        ' This covers bytes 1407 through 1412.
        Return If(CachedStrings(75), DecodeString(75, 1407, 6))
    End Function

    ''' <summary>
    ''' If evaluates DecodeString only when the slot is Nothing. While the slot is filled, the
    ''' offset and length literals are never used, so an error in them shows only on the first call
    ''' in a process.
    ''' </summary>
    Public Shared Function GetString76() As String
        ' This covers bytes 1413 through 1450.
        Return If(CachedStrings(76), DecodeString(76, 1413, 38))
    End Function

    Public Shared Function GetString77() As String
        ' Fifty-five bytes, 1451 through 1505.
        Return If(CachedStrings(77), DecodeString(77, 1451, 55))
    End Function

    Public Shared Function GetString78() As String
        ' This covers bytes 1506 through 1548. Position 1536 = 6 × 256 lies inside, so the key
        ' restarts within the range.
        Return If(CachedStrings(78), DecodeString(78, 1506, 43))
    End Function

    Public Shared Function GetString79() As String
        ' This covers bytes 1549 through 1559.
        Return If(CachedStrings(79), DecodeString(79, 1549, 11))
    End Function

    Public Shared Function GetString80() As String
        ' This covers bytes 1560 through 1601.
        Return If(CachedStrings(80), DecodeString(80, 1560, 42))
    End Function

    Public Shared Function GetString81() As String
        ' This covers bytes 1602 through 1618.
        Return If(CachedStrings(81), DecodeString(81, 1602, 17))
    End Function

    Public Shared Function GetString82() As String
        ' This covers bytes 1619 through 1656.
        Return If(CachedStrings(82), DecodeString(82, 1619, 38))
    End Function

    Public Shared Function GetString83() As String
        ' This covers bytes 1657 through 1662.
        Return If(CachedStrings(83), DecodeString(83, 1657, 6))
    End Function

    Public Shared Function GetString84() As String
        ' This covers bytes 1663 through 1670.
        Return If(CachedStrings(84), DecodeString(84, 1663, 8))
    End Function

    Public Shared Function GetString85() As String
        ' This covers bytes 1671 through 1695.
        Return If(CachedStrings(85), DecodeString(85, 1671, 25))
    End Function

    Public Shared Function GetString86() As String
        ' This covers bytes 1696 through 1723.
        Return If(CachedStrings(86), DecodeString(86, 1696, 28))
    End Function

    Public Shared Function GetString87() As String
        ' This covers bytes 1724 through 1733.
        Return If(CachedStrings(87), DecodeString(87, 1724, 10))
    End Function

    Public Shared Function GetString88() As String
        ' This covers bytes 1734 through 1752.
        Return If(CachedStrings(88), DecodeString(88, 1734, 19))
    End Function

    Public Shared Function GetString89() As String
        ' This covers bytes 1753 through 1764.
        Return If(CachedStrings(89), DecodeString(89, 1753, 12))
    End Function

    ''' <summary>
    ''' The accessors take no arguments. The entry a caller gets is fixed at compile time by the
    ''' method it names, and nothing here looks an entry up by index from outside.
    ''' </summary>
    Public Shared Function GetString90() As String
        ' Entries 90 and 91 are 18 bytes each: 1765 through 1782, then 1783 through 1800.
        Return If(CachedStrings(90), DecodeString(90, 1765, 18))
    End Function

    Public Shared Function GetString91() As String
        ' This covers bytes 1783 through 1800.
        Return If(CachedStrings(91), DecodeString(91, 1783, 18))
    End Function

    Public Shared Function GetString92() As String
        ' This covers bytes 1801 through 1813.
        Return If(CachedStrings(92), DecodeString(92, 1801, 13))
    End Function

    Public Shared Function GetString93() As String
        ' This covers bytes 1814 through 1832.
        Return If(CachedStrings(93), DecodeString(93, 1814, 19))
    End Function

    Public Shared Function GetString94() As String
        ' This covers bytes 1833 through 1836.
        Return If(CachedStrings(94), DecodeString(94, 1833, 4))
    End Function

    Public Shared Function GetString95() As String
        ' This covers bytes 1837 through 1842.
        Return If(CachedStrings(95), DecodeString(95, 1837, 6))
    End Function

    Public Shared Function GetString96() As String
        ' Four bytes, 1843 through 1846.
        Return If(CachedStrings(96), DecodeString(96, 1843, 4))
    End Function

    Public Shared Function GetString97() As String
        ' This covers bytes 1847 through 1852.
        Return If(CachedStrings(97), DecodeString(97, 1847, 6))
    End Function

    Public Shared Function GetString98() As String
        ' Entries 98 and 99 are nine bytes each, at 1853 and 1862.
        Return If(CachedStrings(98), DecodeString(98, 1853, 9))
    End Function

    Public Shared Function GetString99() As String
        ' This covers bytes 1862 through 1870.
        Return If(CachedStrings(99), DecodeString(99, 1862, 9))
    End Function

    Public Shared Function GetString100() As String
        ' This covers bytes 1871 through 1877.
        Return If(CachedStrings(100), DecodeString(100, 1871, 7))
    End Function

    Public Shared Function GetString101() As String
        ' This covers bytes 1878 through 1885.
        Return If(CachedStrings(101), DecodeString(101, 1878, 8))
    End Function

    Public Shared Function GetString102() As String
        ' Entries 102 and 103 are seven bytes each, at 1886 and 1893.
        Return If(CachedStrings(102), DecodeString(102, 1886, 7))
    End Function

    Public Shared Function GetString103() As String
        ' This covers bytes 1893 through 1899.
        Return If(CachedStrings(103), DecodeString(103, 1893, 7))
    End Function

    Public Shared Function GetString104() As String
        ' This covers bytes 1900 through 1905.
        Return If(CachedStrings(104), DecodeString(104, 1900, 6))
    End Function

    ''' <summary>
    ''' These functions are Public, but StringTable is Friend, so only code in the same assembly can
    ''' call them.
    ''' </summary>
    Public Shared Function GetString105() As String
        ' Twelve bytes, 1906 through 1917.
        Return If(CachedStrings(105), DecodeString(105, 1906, 12))
    End Function

    Public Shared Function GetString106() As String
        ' Entries 106 and 107 are eight bytes each: 1918 through 1925, then 1926 through 1933.
        Return If(CachedStrings(106), DecodeString(106, 1918, 8))
    End Function

    Public Shared Function GetString107() As String
        ' This covers bytes 1926 through 1933.
        Return If(CachedStrings(107), DecodeString(107, 1926, 8))
    End Function

    Public Shared Function GetString108() As String
        ' This covers bytes 1934 through 1946.
        Return If(CachedStrings(108), DecodeString(108, 1934, 13))
    End Function

    Public Shared Function GetString109() As String
        ' This covers bytes 1947 through 1955.
        Return If(CachedStrings(109), DecodeString(109, 1947, 9))
    End Function

    Public Shared Function GetString110() As String
        ' Entries 110 and 111 are ten bytes each, at 1956 and 1966.
        Return If(CachedStrings(110), DecodeString(110, 1956, 10))
    End Function

    Public Shared Function GetString111() As String
        ' This covers bytes 1966 through 1975.
        Return If(CachedStrings(111), DecodeString(111, 1966, 10))
    End Function

    Public Shared Function GetString112() As String
        ' This covers bytes 1976 through 1986.
        Return If(CachedStrings(112), DecodeString(112, 1976, 11))
    End Function

    Public Shared Function GetString113() As String
        ' This covers bytes 1987 through 1995.
        Return If(CachedStrings(113), DecodeString(113, 1987, 9))
    End Function

    Public Shared Function GetString114() As String
        ' This covers bytes 1996 through 2005.
        Return If(CachedStrings(114), DecodeString(114, 1996, 10))
    End Function

    Public Shared Function GetString115() As String
        ' This covers bytes 2006 through 2022.
        Return If(CachedStrings(115), DecodeString(115, 2006, 17))
    End Function

    Public Shared Function GetString116() As String
        ' This covers bytes 2023 through 2049. Position 2048 = 8 × 256 is its second-to-last byte,
        ' so the key restarts there.
        Return If(CachedStrings(116), DecodeString(116, 2023, 27))
    End Function

    Public Shared Function GetString117() As String
        ' This covers bytes 2050 through 2067.
        Return If(CachedStrings(117), DecodeString(117, 2050, 18))
    End Function

    Public Shared Function GetString118() As String
        ' This covers bytes 2068 through 2095.
        Return If(CachedStrings(118), DecodeString(118, 2068, 28))
    End Function

    ''' <summary>
    ''' Lengths here range from 8 to 28 bytes. Resizing any of them still moves the offset of every
    ''' accessor below it, down to entry 232 at 3970.
    ''' </summary>
    Public Shared Function GetString119() As String
        ' This covers bytes 2096 through 2112.
        Return If(CachedStrings(119), DecodeString(119, 2096, 17))
    End Function

    Public Shared Function GetString120() As String
        ' This covers bytes 2113 through 2139.
        Return If(CachedStrings(120), DecodeString(120, 2113, 27))
    End Function

    Public Shared Function GetString121() As String
        ' This covers bytes 2140 through 2158.
        Return If(CachedStrings(121), DecodeString(121, 2140, 19))
    End Function

    Public Shared Function GetString122() As String
        ' This covers bytes 2159 through 2168.
        Return If(CachedStrings(122), DecodeString(122, 2159, 10))
    End Function

    Public Shared Function GetString123() As String
        ' This covers bytes 2169 through 2185.
        Return If(CachedStrings(123), DecodeString(123, 2169, 17))
    End Function

    Public Shared Function GetString124() As String
        ' This covers bytes 2186 through 2198.
        Return If(CachedStrings(124), DecodeString(124, 2186, 13))
    End Function

    Public Shared Function GetString125() As String
        ' This covers bytes 2199 through 2225.
        Return If(CachedStrings(125), DecodeString(125, 2199, 27))
    End Function

    Public Shared Function GetString126() As String
        ' This covers bytes 2226 through 2244.
        Return If(CachedStrings(126), DecodeString(126, 2226, 19))
    End Function

    Public Shared Function GetString127() As String
        ' This covers bytes 2245 through 2257.
        Return If(CachedStrings(127), DecodeString(127, 2245, 13))
    End Function

    Public Shared Function GetString128() As String
        ' This covers bytes 2258 through 2284.
        Return If(CachedStrings(128), DecodeString(128, 2258, 27))
    End Function

    Public Shared Function GetString129() As String
        ' This covers bytes 2285 through 2292.
        Return If(CachedStrings(129), DecodeString(129, 2285, 8))
    End Function

    Public Shared Function GetString130() As String
        ' This covers bytes 2293 through 2309. Position 2304 = 9 × 256 falls inside, so the key
        ' restarts within it.
        Return If(CachedStrings(130), DecodeString(130, 2293, 17))
    End Function

    Public Shared Function GetString131() As String
        ' This covers bytes 2310 through 2318.
        Return If(CachedStrings(131), DecodeString(131, 2310, 9))
    End Function

    Public Shared Function GetString132() As String
        ' This covers bytes 2319 through 2337.
        Return If(CachedStrings(132), DecodeString(132, 2319, 19))
    End Function

    Public Shared Function GetString133() As String
        ' This covers bytes 2338 through 2363.
        Return If(CachedStrings(133), DecodeString(133, 2338, 26))
    End Function

    ''' <summary>
    ''' Because the chain is unbroken, offset 2364 equals the sum of the lengths of entries 0
    ''' through 133.
    ''' </summary>
    Public Shared Function GetString134() As String
        ' Sixty-nine bytes, 2364 through 2432.
        Return If(CachedStrings(134), DecodeString(134, 2364, 69))
    End Function

    Public Shared Function GetString135() As String
        ' Sixty-two bytes, 2433 through 2494, the same length as entries 51 and 56.
        Return If(CachedStrings(135), DecodeString(135, 2433, 62))
    End Function

    Public Shared Function GetString136() As String
        ' This covers bytes 2495 through 2517.
        Return If(CachedStrings(136), DecodeString(136, 2495, 23))
    End Function

    Public Shared Function GetString137() As String
        ' Two bytes, 2518 and 2519.
        Return If(CachedStrings(137), DecodeString(137, 2518, 2))
    End Function

    Public Shared Function GetString138() As String
        ' This covers bytes 2520 through 2535.
        Return If(CachedStrings(138), DecodeString(138, 2520, 16))
    End Function

    Public Shared Function GetString139() As String
        ' This covers bytes 2536 through 2554.
        Return If(CachedStrings(139), DecodeString(139, 2536, 19))
    End Function

    Public Shared Function GetString140() As String
        ' This covers bytes 2555 through 2563. Position 2560 = 10 × 256 falls inside.
        Return If(CachedStrings(140), DecodeString(140, 2555, 9))
    End Function

    Public Shared Function GetString141() As String
        ' This covers bytes 2564 through 2576.
        Return If(CachedStrings(141), DecodeString(141, 2564, 13))
    End Function

    Public Shared Function GetString142() As String
        ' This covers bytes 2577 through 2593.
        Return If(CachedStrings(142), DecodeString(142, 2577, 17))
    End Function

    Public Shared Function GetString143() As String
        ' This covers bytes 2594 through 2606 and ends right before the single byte of entry 144.
        Return If(CachedStrings(143), DecodeString(143, 2594, 13))
    End Function

    ''' <summary>
    ''' This is another single-byte entry, so it too must be one ASCII character. It covers byte
    ''' 2607, and the next entry starts at 2608.
    ''' </summary>
    Public Shared Function GetString144() As String
        Return If(CachedStrings(144), DecodeString(144, 2607, 1))
    End Function

    Public Shared Function GetString145() As String
        ' This covers bytes 2608 through 2618.
        Return If(CachedStrings(145), DecodeString(145, 2608, 11))
    End Function

    Public Shared Function GetString146() As String
        ' This covers bytes 2619 through 2646.
        Return If(CachedStrings(146), DecodeString(146, 2619, 28))
    End Function

    Public Shared Function GetString147() As String
        ' This covers bytes 2647 through 2660.
        Return If(CachedStrings(147), DecodeString(147, 2647, 14))
    End Function

    Public Shared Function GetString148() As String
        ' This covers bytes 2661 through 2665.
        Return If(CachedStrings(148), DecodeString(148, 2661, 5))
    End Function

    Public Shared Function GetString149() As String
        ' This covers bytes 2666 through 2681.
        Return If(CachedStrings(149), DecodeString(149, 2666, 16))
    End Function

    Public Shared Function GetString150() As String
        ' This covers bytes 2682 through 2698.
        Return If(CachedStrings(150), DecodeString(150, 2682, 17))
    End Function

    Public Shared Function GetString151() As String
        ' One byte at 2699, a single ASCII character.
        Return If(CachedStrings(151), DecodeString(151, 2699, 1))
    End Function

    Public Shared Function GetString152() As String
        ' This covers bytes 2700 through 2708.
        Return If(CachedStrings(152), DecodeString(152, 2700, 9))
    End Function

    Public Shared Function GetString153() As String
        ' Entries 153 and 154 are two bytes each: 2709 and 2710, then 2711 and 2712.
        Return If(CachedStrings(153), DecodeString(153, 2709, 2))
    End Function

    Public Shared Function GetString154() As String
        ' This covers bytes 2711 and 2712.
        Return If(CachedStrings(154), DecodeString(154, 2711, 2))
    End Function

    Public Shared Function GetString155() As String
        ' This covers bytes 2713 through 2736.
        Return If(CachedStrings(155), DecodeString(155, 2713, 24))
    End Function

    Public Shared Function GetString156() As String
        ' This covers bytes 2737 through 2741.
        Return If(CachedStrings(156), DecodeString(156, 2737, 5))
    End Function

    Public Shared Function GetString157() As String
        ' This covers bytes 2742 through 2758.
        Return If(CachedStrings(157), DecodeString(157, 2742, 17))
    End Function

    Public Shared Function GetString158() As String
        ' This covers bytes 2759 through 2776.
        Return If(CachedStrings(158), DecodeString(158, 2759, 18))
    End Function

    Public Shared Function GetString159() As String
        ' This covers bytes 2777 through 2792.
        Return If(CachedStrings(159), DecodeString(159, 2777, 16))
    End Function

    Public Shared Function GetString160() As String
        ' This covers bytes 2793 through 2806.
        Return If(CachedStrings(160), DecodeString(160, 2793, 14))
    End Function

    Public Shared Function GetString161() As String
        ' Entries 161 and 162 are seven bytes each, at 2807 and 2814.
        Return If(CachedStrings(161), DecodeString(161, 2807, 7))
    End Function

    Public Shared Function GetString162() As String
        ' This covers bytes 2814 through 2820. Position 2816 = 11 × 256 falls inside.
        Return If(CachedStrings(162), DecodeString(162, 2814, 7))
    End Function

    Public Shared Function GetString163() As String
        ' This covers bytes 2821 through 2826.
        Return If(CachedStrings(163), DecodeString(163, 2821, 6))
    End Function

    Public Shared Function GetString164() As String
        ' This covers bytes 2827 through 2831.
        Return If(CachedStrings(164), DecodeString(164, 2827, 5))
    End Function

    ''' <summary>
    ''' The key restarts at every multiple of 256. A byte at position p past 255 was keyed with the
    ''' same value as the byte at p - 256, so 2816 matches 2560.
    ''' </summary>
    Public Shared Function GetString165() As String
        ' Entries 165 and 166 are seven bytes each, at 2832 and 2839.
        Return If(CachedStrings(165), DecodeString(165, 2832, 7))
    End Function

    Public Shared Function GetString166() As String
        ' This covers bytes 2839 through 2845.
        Return If(CachedStrings(166), DecodeString(166, 2839, 7))
    End Function

    Public Shared Function GetString167() As String
        ' Entries 167 and 168 are 19 bytes each, at 2846 and 2865.
        Return If(CachedStrings(167), DecodeString(167, 2846, 19))
    End Function

    Public Shared Function GetString168() As String
        ' This covers bytes 2865 through 2883.
        Return If(CachedStrings(168), DecodeString(168, 2865, 19))
    End Function

    Public Shared Function GetString169() As String
        ' This covers bytes 2884 through 2905.
        Return If(CachedStrings(169), DecodeString(169, 2884, 22))
    End Function

    Public Shared Function GetString170() As String
        ' Thirty-six bytes, 2906 through 2941.
        Return If(CachedStrings(170), DecodeString(170, 2906, 36))
    End Function

    Public Shared Function GetString171() As String
        ' This covers bytes 2942 through 2964.
        Return If(CachedStrings(171), DecodeString(171, 2942, 23))
    End Function

    Public Shared Function GetString172() As String
        ' This covers bytes 2965 through 2986.
        Return If(CachedStrings(172), DecodeString(172, 2965, 22))
    End Function

    Public Shared Function GetString173() As String
        ' This covers bytes 2987 through 2999.
        Return If(CachedStrings(173), DecodeString(173, 2987, 13))
    End Function

    Public Shared Function GetString174() As String
        ' This covers bytes 3000 through 3025.
        Return If(CachedStrings(174), DecodeString(174, 3000, 26))
    End Function

    Public Shared Function GetString175() As String
        ' This covers bytes 3026 through 3049.
        Return If(CachedStrings(175), DecodeString(175, 3026, 24))
    End Function

    Public Shared Function GetString176() As String
        ' This covers bytes 3050 through 3057.
        Return If(CachedStrings(176), DecodeString(176, 3050, 8))
    End Function

    Public Shared Function GetString177() As String
        ' This covers bytes 3058 through 3066.
        Return If(CachedStrings(177), DecodeString(177, 3058, 9))
    End Function

    Public Shared Function GetString178() As String
        ' One byte at 3067.
        Return If(CachedStrings(178), DecodeString(178, 3067, 1))
    End Function

    Public Shared Function GetString179() As String
        ' One byte at 3068. Entries 178 and 179 take two consecutive positions, and entry 180
        ' begins at 3069.
        Return If(CachedStrings(179), DecodeString(179, 3068, 1))
    End Function

    ''' <summary>
    ''' This 50-byte entry spans 3069 through 3118. Because it sits between two one-byte entries and
    ''' a two-byte entry, an off-by-one edit near here misaligns several short entries at once.
    ''' </summary>
    Public Shared Function GetString180() As String
        ' Position 3072 = 12 × 256 is the fourth byte of this entry, so the key restarts there.
        Return If(CachedStrings(180), DecodeString(180, 3069, 50))
    End Function

    Public Shared Function GetString181() As String
        ' Two bytes, 3119 and 3120.
        Return If(CachedStrings(181), DecodeString(181, 3119, 2))
    End Function

    Public Shared Function GetString182() As String
        ' This covers bytes 3121 through 3125.
        Return If(CachedStrings(182), DecodeString(182, 3121, 5))
    End Function

    Public Shared Function GetString183() As String
        ' This covers bytes 3126 through 3131.
        Return If(CachedStrings(183), DecodeString(183, 3126, 6))
    End Function

    Public Shared Function GetString184() As String
        ' This covers bytes 3132 through 3139.
        Return If(CachedStrings(184), DecodeString(184, 3132, 8))
    End Function

    Public Shared Function GetString185() As String
        ' This covers bytes 3140 through 3153.
        Return If(CachedStrings(185), DecodeString(185, 3140, 14))
    End Function

    Public Shared Function GetString186() As String
        ' This covers bytes 3154 through 3157.
        Return If(CachedStrings(186), DecodeString(186, 3154, 4))
    End Function

    Public Shared Function GetString187() As String
        ' One byte at 3158.
        Return If(CachedStrings(187), DecodeString(187, 3158, 1))
    End Function

    Public Shared Function GetString188() As String
        ' This covers bytes 3159 through 3173.
        Return If(CachedStrings(188), DecodeString(188, 3159, 15))
    End Function

    Public Shared Function GetString189() As String
        ' This covers bytes 3174 through 3183.
        Return If(CachedStrings(189), DecodeString(189, 3174, 10))
    End Function

    Public Shared Function GetString190() As String
        ' This covers bytes 3184 through 3196.
        Return If(CachedStrings(190), DecodeString(190, 3184, 13))
    End Function

    ''' <summary>
    ''' Entries 191 and 192 have the same length but separate ranges. Even if they decoded to the
    ''' same text, each would be decoded once and kept in its own slot.
    ''' </summary>
    Public Shared Function GetString191() As String
        ' This covers bytes 3197 through 3231.
        Return If(CachedStrings(191), DecodeString(191, 3197, 35))
    End Function

    Public Shared Function GetString192() As String
        ' This covers bytes 3232 through 3266.
        Return If(CachedStrings(192), DecodeString(192, 3232, 35))
    End Function

    Public Shared Function GetString193() As String
        ' This covers bytes 3267 through 3272.
        Return If(CachedStrings(193), DecodeString(193, 3267, 6))
    End Function

    Public Shared Function GetString194() As String
        ' Three bytes, 3273 through 3275.
        Return If(CachedStrings(194), DecodeString(194, 3273, 3))
    End Function

    Public Shared Function GetString195() As String
        ' This covers bytes 3276 through 3284.
        Return If(CachedStrings(195), DecodeString(195, 3276, 9))
    End Function

    Public Shared Function GetString196() As String
        ' This covers bytes 3285 through 3290.
        Return If(CachedStrings(196), DecodeString(196, 3285, 6))
    End Function

    Public Shared Function GetString197() As String
        ' This covers bytes 3291 through 3303.
        Return If(CachedStrings(197), DecodeString(197, 3291, 13))
    End Function

    Public Shared Function GetString198() As String
        ' This covers bytes 3304 through 3309.
        Return If(CachedStrings(198), DecodeString(198, 3304, 6))
    End Function

    Public Shared Function GetString199() As String
        ' Three bytes, 3310 through 3312.
        Return If(CachedStrings(199), DecodeString(199, 3310, 3))
    End Function

    Public Shared Function GetString200() As String
        ' This covers bytes 3313 through 3317.
        Return If(CachedStrings(200), DecodeString(200, 3313, 5))
    End Function

    Public Shared Function GetString201() As String
        ' This covers bytes 3318 through 3324.
        Return If(CachedStrings(201), DecodeString(201, 3318, 7))
    End Function

    Public Shared Function GetString202() As String
        ' This covers bytes 3325 through 3333. Position 3328 = 13 × 256 falls inside.
        Return If(CachedStrings(202), DecodeString(202, 3325, 9))
    End Function

    Public Shared Function GetString203() As String
        ' This covers bytes 3334 through 3346.
        Return If(CachedStrings(203), DecodeString(203, 3334, 13))
    End Function

    ''' <summary>
    ''' In every accessor of this class the slot literal equals the method's number, from GetString0
    ''' with slot 0 to GetString232 with slot 232.
    ''' </summary>
    Public Shared Function GetString204() As String
        ' This covers bytes 3347 through 3369.
        Return If(CachedStrings(204), DecodeString(204, 3347, 23))
    End Function

    Public Shared Function GetString205() As String
        ' This covers bytes 3370 through 3389.
        Return If(CachedStrings(205), DecodeString(205, 3370, 20))
    End Function

    Public Shared Function GetString206() As String
        ' This covers bytes 3390 through 3395.
        Return If(CachedStrings(206), DecodeString(206, 3390, 6))
    End Function

    Public Shared Function GetString207() As String
        ' This covers bytes 3396 through 3407.
        Return If(CachedStrings(207), DecodeString(207, 3396, 12))
    End Function

    Public Shared Function GetString208() As String
        ' This covers bytes 3408 through 3416.
        Return If(CachedStrings(208), DecodeString(208, 3408, 9))
    End Function

    Public Shared Function GetString209() As String
        ' This covers bytes 3417 through 3423.
        Return If(CachedStrings(209), DecodeString(209, 3417, 7))
    End Function

    Public Shared Function GetString210() As String
        ' This covers bytes 3424 through 3428.
        Return If(CachedStrings(210), DecodeString(210, 3424, 5))
    End Function

    Public Shared Function GetString211() As String
        ' This covers bytes 3429 through 3443.
        Return If(CachedStrings(211), DecodeString(211, 3429, 15))
    End Function

    Public Shared Function GetString212() As String
        ' Forty-nine bytes, 3444 through 3492.
        Return If(CachedStrings(212), DecodeString(212, 3444, 49))
    End Function

    Public Shared Function GetString213() As String
        ' This covers bytes 3493 through 3500.
        Return If(CachedStrings(213), DecodeString(213, 3493, 8))
    End Function

    Public Shared Function GetString214() As String
        ' This covers bytes 3501 through 3507.
        Return If(CachedStrings(214), DecodeString(214, 3501, 7))
    End Function

    Public Shared Function GetString215() As String
        ' This covers bytes 3508 through 3515.
        Return If(CachedStrings(215), DecodeString(215, 3508, 8))
    End Function

    Public Shared Function GetString216() As String
        ' This covers bytes 3516 through 3524.
        Return If(CachedStrings(216), DecodeString(216, 3516, 9))
    End Function

    ''' <summary>
    ''' The shared constructor checks no offset. A range that ends past the last byte throws only
    ''' when its own accessor is first called.
    ''' </summary>
    Public Shared Function GetString217() As String
        ' This covers bytes 3525 through 3543.
        Return If(CachedStrings(217), DecodeString(217, 3525, 19))
    End Function

    Public Shared Function GetString218() As String
        ' This covers bytes 3544 through 3556 and ends right before the 199-byte entry 219.
        Return If(CachedStrings(218), DecodeString(218, 3544, 13))
    End Function

    ''' <summary>
    ''' This is the longest entry, at 199 bytes covering 3557 through 3755. Entry 220 starts at 3557
    ''' + 199 = 3756.
    ''' </summary>
    Public Shared Function GetString219() As String
        ' Position 3584 = 14 × 256 is the 28th byte of this entry, so the key restarts there.
        Return If(CachedStrings(219), DecodeString(219, 3557, 199))
    End Function

    Public Shared Function GetString220() As String
        ' Three bytes, 3756 through 3758.
        Return If(CachedStrings(220), DecodeString(220, 3756, 3))
    End Function

    Public Shared Function GetString221() As String
        ' This covers bytes 3759 through 3765.
        Return If(CachedStrings(221), DecodeString(221, 3759, 7))
    End Function

    Public Shared Function GetString222() As String
        ' This covers bytes 3766 through 3798.
        Return If(CachedStrings(222), DecodeString(222, 3766, 33))
    End Function

    Public Shared Function GetString223() As String
        ' This covers bytes 3799 through 3817.
        Return If(CachedStrings(223), DecodeString(223, 3799, 19))
    End Function

    Public Shared Function GetString224() As String
        ' This covers bytes 3818 through 3842. Position 3840 = 15 × 256 falls inside.
        Return If(CachedStrings(224), DecodeString(224, 3818, 25))
    End Function

    Public Shared Function GetString225() As String
        ' This covers bytes 3843 through 3851.
        Return If(CachedStrings(225), DecodeString(225, 3843, 9))
    End Function

    Public Shared Function GetString226() As String
        ' This covers bytes 3852 through 3876, the same length as entry 224.
        Return If(CachedStrings(226), DecodeString(226, 3852, 25))
    End Function

    Public Shared Function GetString227() As String
        ' This covers bytes 3877 through 3885.
        Return If(CachedStrings(227), DecodeString(227, 3877, 9))
    End Function

    Public Shared Function GetString228() As String
        ' This covers bytes 3886 through 3918, the same length as entry 222.
        Return If(CachedStrings(228), DecodeString(228, 3886, 33))
    End Function

    Public Shared Function GetString229() As String
        ' This covers bytes 3919 through 3936.
        Return If(CachedStrings(229), DecodeString(229, 3919, 18))
    End Function

    ''' <summary>
    ''' After the first call, an accessor costs one array read and a Nothing test. Only the first
    ''' call for each slot pays for the UTF-8 decode.
    ''' </summary>
    Public Shared Function GetString230() As String
        ' This covers bytes 3937 through 3953.
        Return If(CachedStrings(230), DecodeString(230, 3937, 17))
    End Function

    Public Shared Function GetString231() As String
        ' This covers bytes 3954 through 3969. Entry 232 starts at 3954 + 16 = 3970.
        Return If(CachedStrings(231), DecodeString(231, 3954, 16))
    End Function

    ''' <summary>
    ''' This is the last entry, so the block needs at least 3970 + 72 = 4042 bytes. A new entry
    ''' would take slot 233, which needs the cache bound raised to 233. It would start at offset
    ''' 4042, with its stored bytes added at the end of the array literal.
    ''' </summary>
    Public Shared Function GetString232() As String
        ' Slot 232 equals the cache array's upper bound, so this is the highest index the current
        ' array accepts.
        Return If(CachedStrings(232), DecodeString(232, 3970, 72))
    End Function

#End Region

End Class
End Namespace
