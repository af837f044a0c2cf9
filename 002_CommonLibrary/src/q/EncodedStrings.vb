' Holds a fixed byte table, turns it once into a decoded buffer using the executing assembly's
' public key, and hands out pieces of that buffer as strings. The shared constructor passes the
' literal array to Decode. Decode XORs a window of that array against the reversed public key, and
' the result is kept in the read-only data field. Every accessor then reads a fixed byte offset
' and byte count from that buffer as UTF-16 text, so accessors work only after type initialization
' succeeds, and their ranges must stay inside the decoded length. Many ranges sit end to end, and
' a few nest inside others.
Imports CommonLibrary
Imports System.Text
Namespace Global.q

''' <summary>
''' Friend and NotInheritable with only Shared members, so the strings are reachable only inside
''' this assembly and the class cannot be extended.
''' </summary>
Friend NotInheritable Class EncodedStrings
    ''' <summary>
    ''' Decoded buffer, assigned once by the shared constructor and never replaced; every offset
    ''' used by the accessors indexes this decoded array, not the literal passed to Decode.
    ''' </summary>
    Private Shared ReadOnly data As Byte()
    ''' <summary>
    ''' UTF-16 little-endian, two bytes per character, which is why every offset and byte count
    ''' passed to GetString is even; this initializer runs before the shared constructor body.
    ''' </summary>
    Private Shared ReadOnly textEncoding As Encoding = Encoding.Unicode
    ''' <summary>
    ''' Runs once, before first use of any shared member; if Decode throws here, the type fails to
    ''' initialize and every later accessor call raises TypeInitializationException.
    ''' </summary>
    Shared Sub New()
        ' The literal is encoded input, not text; only the part from index 34 up to the last 41
        ' bytes survives decoding.
        data = Decode(New Byte() {123, 151, 180, 11, 181, 151, 58, 181, 53, 213, 145, 75, 177, 68, 226, 138, 188, 218, 25, 229, 217, 6, 98, 49, 59, 81, 85, 147, 255, 49, 216, 96, 192, 81, 137, 220, _
            174, 221, 208, 181, 212, 151, 180, 220, 184, 221, 214, 181, 252, 151, 159, 220, 177, 221, 220, 181, 242, 151, 178, 220, 169, 221, 241, 181, 251, 151, 176, 220, 136, 221, 197, 181, 243, 151, 189, 220, 169, 221, 208, 181, 214, 151, 152, 220, 145, 221, 218, 181, 240, 151, 181, 220, 179, 221, 230, 181, 216, 151, _
            109, 43, 35, 119, 11, 92, 3, 66, 121, 43, 50, 119, 0, 92, 21, 66, 68, 43, 0, 119, 106, 92, 118, 66, 24, 43, 69, 119, 18, 92, 45, 66, 79, 43, 18, 119, 0, 92, 15, 66, 66, 43, 20, 119, 46, 92, 45, 66, 88, 43, 24, 119, 58, 92, 54, 66, 100, 43, 0, 119, 50, 92, 41, 66, _
            185, 220, 164, 221, 155, 181, 252, 151, 181, 220, 179, 221, 211, 181, 207, 151, 238, 220, 153, 221, 240, 181, 186, 151, 154, 220, 229, 221, 152, 181, 174, 151, 228, 220, 240, 221, 241, 181, 163, 151, 241, 220, 235, 221, 131, 181, 186, 151, 157, 220, 229, 221, 152, 181, 162, 151, 235, 220, 240, 221, 247, 181, 210, 151, _
            6, 43, 70, 119, 29, 92, 111, 66, 19, 43, 52, 119, 113, 92, 123, 66, 26, 43, 90, 119, 101, 92, 114, 66, 6, 43, 70, 119, 100, 92, 111, 66, 110, 43, 53, 119, 113, 92, 0, 66, 109, 43, 90, 119, 109, 92, 1, 66, 6, 43, 51, 119, 110, 92, 111, 66, 29, 43, 52, 119, 113, 92, 116, 66, _
            229, 220, 240, 221, 241, 181, 160, 151, 241, 220, 228, 221, 247, 181, 186, 151, 153, 220, 238, 221, 152, 181, 167, 151, 235, 220, 240, 221, 135, 181, 214, 151, 140, 220, 175, 221, 218, 181, 231, 151, 185, 220, 175, 221, 193, 181, 238, 151, 252, 220, 190, 221, 212, 181, 249, 151, 252, 220, 178, 221, 219, 181, 251, 151, _
            82, 43, 87, 119, 62, 92, 39, 66, 11, 43, 4, 119, 57, 92, 54, 66, 11, 43, 3, 119, 51, 92, 98, 66, 101, 43, 24, 119, 40, 92, 42, 66, 66, 43, 25, 119, 59, 92, 101, 66, 106, 43, 19, 119, 56, 92, 48, 66, 78, 43, 4, 119, 47, 92, 112, 66, 71, 43, 24, 119, 63, 92, 35, 66, _
            176, 220, 149, 221, 218, 181, 228, 151, 168, 220, 154, 221, 208, 181, 227, 151, 159, 220, 177, 221, 220, 181, 242, 151, 178, 220, 169, 221, 241, 181, 251, 151, 176, 220, 139, 221, 208, 181, 229, 151, 175, 220, 180, 221, 218, 181, 249, 151, 143, 220, 146, 221, 243, 181, 195, 151, 139, 220, 156, 221, 231, 181, 210, 151, _
            119, 43, 58, 119, 53, 92, 33, 66, 89, 43, 24, 119, 47, 92, 45, 66, 77, 43, 3, 119, 21, 92, 18, 66, 110, 43, 25, 119, 61, 92, 32, 66, 71, 43, 18, 119, 56, 92, 42, 66, 95, 43, 3, 119, 44, 92, 120, 66, 4, 43, 88, 119, 47, 92, 33, 66, 69, 43, 7, 119, 110, 92, 108, 66, _
            175, 220, 190, 221, 220, 181, 249, 151, 191, 220, 243, 221, 214, 181, 248, 151, 242, 220, 183, 221, 197, 181, 184, 151, 175, 220, 190, 221, 219, 181, 231, 151, 243, 220, 142, 221, 208, 181, 229, 151, 170, 220, 184, 221, 199, 181, 222, 151, 154, 220, 243, 221, 212, 181, 228, 151, 177, 220, 165, 221, 244, 181, 211, 151, _
            103, 43, 30, 119, 63, 92, 39, 66, 69, 43, 4, 119, 57, 92, 16, 66, 78, 43, 16, 119, 57, 92, 54, 66, 119, 43, 36, 119, 51, 92, 36, 66, 95, 43, 0, 119, 61, 92, 48, 66, 78, 43, 52, 119, 57, 92, 44, 66, 95, 43, 18, 119, 46, 92, 30, 66, 120, 43, 52, 119, 18, 92, 18, 66, _
            153, 220, 165, 221, 197, 181, 242, 151, 191, 220, 169, 221, 132, 181, 167, 151, 236, 220, 158, 221, 218, 181, 249, 151, 168, 220, 180, 221, 219, 181, 226, 151, 185, 220, 158, 221, 218, 181, 250, 151, 177, 220, 178, 221, 219, 181, 219, 151, 181, 220, 191, 221, 199, 181, 246, 151, 174, 220, 164, 221, 155, 181, 197, 151, _
            78, 43, 4, 119, 51, 92, 55, 66, 89, 43, 20, 119, 57, 92, 49, 66, 198, 27, 199, 71, 248, 108, 177, 114, 158, 27, 139, 71, 140, 108, 41, 114, 142, 72, 237, 10, 11, 108, 36, 114, 111, 27, 9, 71, 5, 108, 64, 114, 38, 43, 125, 119, 81, 92, 72, 66, 148, 27, 211, 71, 188, 108, 224, 114, _
            122, 236, 21, 237, 203, 133, 240, 167, 167, 220, 237, 221, 200, 181, 69, 238, 152, 220, 236, 221, 152, 181, 213, 151, 234, 220, 240, 221, 243, 181, 166, 151, 241, 220, 159, 221, 240, 181, 186, 151, 159, 220, 159, 221, 152, 181, 163, 151, 158, 220, 240, 221, 243, 181, 164, 151, 241, 220, 229, 221, 133, 181, 217, 151, _
            78, 43, 3, 119, 43, 92, 45, 66, 89, 43, 28, 119, 12, 92, 48, 66, 68, 43, 3, 119, 57, 92, 33, 66, 95, 43, 39, 119, 61, 92, 49, 66, 88, 43, 0, 119, 51, 92, 48, 66, 79, 43, 4, 119, 52, 92, 43, 66, 77, 43, 3, 119, 3, 92, 40, 66, 66, 43, 4, 119, 18, 92, 35, 66, _
            177, 220, 184, 221, 246, 181, 248, 151, 178, 220, 179, 221, 208, 181, 244, 151, 168, 220, 180, 221, 218, 181, 249, 151, 159, 220, 181, 221, 222, 181, 194, 151, 175, 220, 184, 221, 199, 181, 214, 151, 187, 220, 184, 221, 219, 181, 227, 151, 242, 220, 180, 221, 219, 181, 254, 151, 242, 220, 174, 221, 214, 181, 249, 151, _
            91, 43, 53, 119, 24, 92, 14, 66, 66, 43, 20, 119, 57, 92, 44, 66, 88, 43, 18, 119, 14, 92, 39, 66, 95, 43, 2, 119, 46, 92, 44, 66, 121, 43, 18, 119, 45, 92, 55, 66, 78, 43, 4, 119, 40, 92, 1, 66, 68, 43, 26, 119, 49, 92, 45, 66, 69, 43, 59, 119, 53, 92, 32, 66, _
            174, 220, 188, 221, 199, 181, 238, 151, 131, 220, 142, 221, 246, 181, 217, 151, 185, 220, 169, 221, 194, 181, 248, 151, 174, 220, 182, 221, 229, 181, 229, 151, 179, 220, 169, 221, 208, 181, 244, 151, 168, 220, 130, 221, 230, 181, 242, 151, 174, 220, 171, 221, 208, 181, 229, 151, 149, 220, 155, 221, 224, 181, 228, 151, _
            78, 43, 5, 119, 18, 92, 35, 66, 70, 43, 18, 119, 15, 92, 42, 66, 66, 43, 17, 119, 40, 92, 29, 66, 97, 43, 62, 119, 15, 92, 5, 66, 78, 43, 3, 119, 19, 92, 44, 66, 78, 43, 56, 119, 44, 92, 54, 66, 66, 43, 24, 119, 50, 92, 14, 66, 66, 43, 20, 119, 57, 92, 44, 66, _
            175, 220, 184, 221, 229, 181, 248, 151, 174, 220, 169, 221, 226, 181, 246, 151, 181, 220, 169, 221, 241, 181, 254, 151, 189, 220, 177, 221, 218, 181, 240, 151, 105, 236, 33, 237, 101, 133, 50, 244, 70, 161, 137, 221, 208, 181, 239, 151, 168, 220, 142, 221, 240, 181, 219, 151, 153, 220, 158, 221, 225, 181, 183, 151, _
            1, 43, 87, 119, 26, 92, 16, 66, 100, 43, 58, 119, 124, 92, 21, 66, 66, 43, 25, 119, 111, 92, 112, 66, 116, 43, 39, 119, 46, 92, 45, 66, 72, 43, 18, 119, 47, 92, 49, 66, 11, 43, 32, 119, 52, 92, 39, 66, 89, 43, 18, 119, 124, 92, 12, 66, 74, 43, 26, 119, 57, 92, 98, 66, _
            225, 220, 253, 221, 146, 181, 237, 151, 128, 220, 96, 237, 96, 133, 95, 167, 122, 236, 122, 237, 23, 133, 44, 167, 47, 236, 98, 237, 73, 133, 203, 151, 143, 220, 190, 221, 219, 181, 231, 151, 159, 220, 177, 221, 220, 181, 242, 151, 178, 220, 169, 221, 129, 181, 166, 151, 235, 220, 145, 221, 212, 181, 245, 151, _
            78, 43, 27, 119, 109, 92, 17, 66, 100, 43, 49, 119, 8, 92, 21, 66, 106, 43, 37, 119, 25, 92, 30, 66, 102, 43, 30, 119, 63, 92, 48, 66, 68, 43, 4, 119, 51, 92, 36, 66, 95, 43, 43, 119, 114, 92, 12, 66, 110, 43, 35, 119, 26, 92, 48, 66, 74, 43, 26, 119, 57, 92, 53, 66, _
            179, 220, 175, 221, 222, 181, 203, 151, 157, 220, 174, 221, 198, 181, 242, 151, 177, 220, 191, 221, 217, 181, 238, 151, 154, 220, 178, 221, 217, 181, 243, 151, 185, 220, 175, 221, 198, 181, 203, 151, 143, 220, 190, 221, 219, 181, 231, 151, 159, 220, 177, 221, 220, 181, 242, 151, 178, 220, 169, 221, 239, 181, 213, 151, _
            111, 43, 59, 119, 53, 92, 33, 66, 78, 43, 25, 119, 47, 92, 39, 66, 121, 43, 18, 119, 45, 92, 55, 66, 78, 43, 4, 119, 40, 92, 3, 66, 111, 43, 59, 119, 53, 92, 33, 66, 78, 43, 25, 119, 47, 92, 39, 66, 121, 43, 18, 119, 40, 92, 55, 66, 89, 43, 25, 119, 14, 92, 39, 66, _
            168, 220, 168, 221, 199, 181, 249, 151, 147, 220, 179, 221, 208, 181, 216, 151, 172, 220, 169, 221, 220, 181, 248, 151, 178, 220, 145, 221, 220, 181, 244, 151, 185, 220, 179, 221, 198, 181, 242, 151, 140, 220, 178, 221, 199, 181, 227, 151, 238, 220, 142, 221, 250, 181, 209, 151, 136, 220, 138, 221, 244, 181, 197, 151, _
            110, 43, 43, 119, 225, 108, 151, 114, 227, 27, 209, 71, 251, 108, 224, 114, 144, 27, 132, 71, 227, 108, 190, 114, 119, 43, 160, 71, 177, 108, 239, 114, 156, 27, 90, 253, 198, 7, 0, 66, 111, 43, 59, 119, 51, 92, 37, 66, 66, 43, 25, 119, 109, 92, 123, 66, 25, 43, 89, 119, 109, 92, 116, 66, _
            228, 220, 243, 221, 132, 181, 167, 151, 239, 220, 243, 221, 135, 181, 164, 151, 148, 220, 137, 221, 225, 181, 199, 151, 252, 220, 100, 237, 115, 133, 107, 167, 99, 236, 100, 237, 149, 181, 167, 151, 236, 220, 240, 221, 133, 181, 167, 151, 241, 220, 237, 221, 133, 181, 186, 151, 236, 220, 237, 221, 250, 181, 220, 151, _
            120, 43, 56, 119, 26, 92, 22, 66, 124, 43, 54, 119, 14, 92, 7, 66, 119, 43, 202, 71, 137, 108, 138, 114, 141, 27, 208, 71, 254, 108, 249, 114, 216, 27, 200, 71, 160, 108, 30, 66, 104, 43, 27, 119, 53, 92, 39, 66, 69, 43, 3, 119, 24, 92, 46, 66, 71, 43, 158, 71, 248, 108, 148, 114, _
            126, 236, 30, 237, 98, 133, 80, 167, 32, 236, 21, 237, 247, 181, 211, 151, 144, 220, 180, 221, 214, 181, 242, 151, 178, 220, 174, 221, 208, 181, 222, 151, 178, 220, 187, 221, 218, 181, 196, 151, 153, 220, 145, 221, 240, 181, 212, 151, 136, 220, 253, 221, 159, 181, 183, 151, 154, 220, 143, 221, 250, 181, 218, 151, _
            11, 43, 32, 119, 53, 92, 44, 66, 24, 43, 69, 119, 3, 92, 12, 66, 78, 43, 3, 119, 43, 92, 45, 66, 89, 43, 28, 119, 29, 92, 38, 66, 74, 43, 7, 119, 40, 92, 39, 66, 89, 43, 52, 119, 51, 92, 44, 66, 77, 43, 30, 119, 59, 92, 55, 66, 89, 43, 22, 119, 40, 92, 43, 66, _
            179, 220, 179, 221, 149, 181, 192, 151, 148, 220, 152, 221, 231, 181, 210, 151, 252, 220, 144, 221, 244, 181, 212, 151, 157, 220, 185, 221, 209, 181, 229, 151, 185, 220, 174, 221, 198, 181, 183, 151, 181, 220, 174, 221, 149, 181, 249, 151, 179, 220, 169, 221, 149, 181, 249, 151, 169, 220, 177, 221, 217, 181, 222, 151, _
            123, 43, 36, 119, 41, 92, 32, 66, 69, 43, 18, 119, 40, 92, 30, 66, 120, 43, 24, 119, 58, 92, 54, 66, 92, 43, 22, 119, 46, 92, 39, 66, 104, 43, 18, 119, 50, 92, 54, 66, 78, 43, 5, 119, 0, 92, 17, 66, 104, 43, 57, 119, 12, 92, 30, 66, 104, 43, 24, 119, 50, 92, 44, 66, _
            185, 220, 190, 221, 193, 181, 195, 151, 185, 220, 174, 221, 193, 181, 219, 151, 179, 220, 186, 221, 155, 181, 227, 151, 164, 220, 169, 221, 230, 181, 216, 151, 154, 220, 137, 221, 226, 181, 214, 151, 142, 220, 152, 221, 233, 181, 196, 151, 159, 220, 158, 221, 217, 181, 254, 151, 185, 220, 179, 221, 193, 181, 211, 151, _
            103, 43, 59, 119, 9, 92, 49, 66, 78, 43, 57, 119, 41, 92, 47, 66, 26, 43, 78, 119, 110, 92, 108, 66, 26, 43, 65, 119, 100, 92, 108, 66, 26, 43, 71, 119, 111, 92, 108, 66, 25, 43, 69, 119, 81, 92, 72, 66, 43, 27, 119, 71, 92, 108, 66, 114, 194, 27, 211, 71, 231, 108, 177, 114, _
            101, 236, 103, 165, 56, 63, 186, 217, 149, 220, 141, 221, 244, 181, 243, 151, 184, 220, 175, 221, 208, 181, 228, 151, 175, 220, 181, 221, 193, 181, 227, 151, 172, 220, 231, 221, 154, 181, 184, 151, 175, 220, 190, 221, 219, 181, 231, 151, 237, 220, 243, 221, 198, 181, 244, 151, 181, 220, 179, 221, 214, 181, 185, 151, _
            72, 43, 24, 119, 114, 92, 40, 66, 91, 43, 88, 119, 47, 92, 33, 66, 69, 43, 7, 119, 115, 92, 17, 66, 78, 43, 5, 119, 42, 92, 39, 66, 89, 43, 62, 119, 26, 92, 108, 66, 74, 43, 4, 119, 49, 92, 58, 66, 123, 43, 22, 119, 47, 92, 49, 66, 92, 43, 24, 119, 46, 92, 38, 66, _
            238, 220, 136, 221, 198, 181, 242, 151, 174, 220, 156, 221, 192, 181, 227, 151, 180, 220, 152, 221, 205, 181, 231, 151, 179, 220, 175, 221, 193, 181, 219, 151, 181, 220, 190, 221, 208, 181, 249, 151, 175, 220, 184, 221, 243, 181, 254, 151, 176, 220, 184, 221, 155, 181, 251, 151, 181, 220, 179, 221, 211, 181, 214, 151, _
            111, 43, 59, 119, 53, 92, 33, 66, 78, 43, 25, 119, 47, 92, 39, 66, 121, 43, 18, 119, 45, 92, 55, 66, 78, 43, 4, 119, 40, 92, 17, 66, 68, 43, 17, 119, 40, 92, 53, 66, 74, 43, 5, 119, 57, 92, 30, 66, 150, 27, 162, 71, 148, 108, 228, 114, 140, 27, 213, 71, 231, 108, 177, 114, _
            99, 236, 33, 237, 233, 181, 118, 167, 47, 236, 27, 237, 127, 133, 100, 167, 101, 236, 130, 183, 72, 53, 208, 151, 185, 220, 169, 221, 250, 181, 224, 151, 178, 220, 184, 221, 199, 181, 199, 151, 174, 220, 178, 221, 214, 181, 242, 151, 175, 220, 174, 221, 252, 181, 243, 151, 105, 236, 33, 237, 101, 133, 255, 167, _
            69, 27, 210, 20, 198, 33, 14, 114, 34, 76, 253, 71, 34, 108, 25, 114, 184, 27, 117, 71, 81, 92, 72, 66, 24, 94, 32, 71, 111, 214, 0, 114, 161, 27, 9, 71, 7, 108, 209, 114, 103, 27, 118, 71, 30, 58, 209, 215, 185, 27, 25, 8, 24, 108, 36, 114, 96, 27, 254, 71, 209, 13, 228, 28, _
            67, 135, 145, 85, 226, 133, 241, 167, 147, 236, 189, 237, 224, 133, 211, 167, 222, 236, 142, 221, 250, 181, 209, 151, 136, 220, 138, 221, 244, 181, 197, 151, 153, 220, 129, 221, 230, 181, 212, 151, 146, 220, 141, 221, 224, 181, 228, 151, 185, 220, 175, 221, 251, 181, 246, 151, 177, 220, 184, 221, 135, 181, 185, 189, _
            102, 72, 37, 161, 0, 124, 150, 166, 118, 173, 40, 126, 189, 205, 51, 87, 16, 162, 49, 116, 53, 130, 208, 99, 66, 167, 182, 3, 253, 48, 138, 95, 139, 37, 36, 115, 180, 119, 229})
    End Sub

    ''' <summary>
    ''' Produces a buffer 75 bytes shorter than its input by XOR-ing each kept byte with one byte of
    ''' the reversed public key, chosen by masking the output index.
    ''' </summary>
    Private Shared Function Decode(ByVal encoded As Byte()) As Byte()
        ' The output depends on the key the assembly is signed with; a different key changes the
        ' result, and a key shorter than the largest index reached makes the loop throw
        ' IndexOutOfRangeException.
        Dim publicKey As Byte() = System.Reflection.Assembly.GetExecutingAssembly().GetName().GetPublicKey()
        ' Worked example: with a 160-byte key, mask = 185 (&HB9), so Not mask = &H46 = 70, and
        ' only key positions 0, 2, 4, 6, 64, 66, 68 and 70 can ever be selected.
        Dim mask As Byte = CByte((publicKey.Length + 25) And &HFF)
        ' Reversed before indexing, so key position 0 below is the last byte of the array
        ' GetPublicKey returned; the reversal happens in place on that array.
        Array.Reverse(publicKey)
        ' VB array bounds are upper indices: a 1000-byte input gives upper bound 924, so 925
        ' bytes; a 75-byte input gives an empty array and the loop never runs.
        Dim decoded As Byte() = New Byte(encoded.Length - 76) {}

        ' Output index i reads input i + 34, so with 1000 input bytes the last read is 958,
        ' leaving 34 leading and 41 trailing input bytes unused.
        For index As Integer = 0 To decoded.Length - 1
            ' Key position is (Not mask) And (i And 255); with Not mask = 70, i = 5 picks position
            ' 4, and i = 261 also picks 4, since only the low byte of i counts.
            decoded(index) = encoded(index + 34) Xor publicKey((Not mask) And CByte(index And &HFF))
        Next

        ' This array becomes the shared data field; nothing in the class writes to it afterwards.
        Return decoded
    End Function


    ''' <summary>
    ''' Nine characters from bytes 376 through 393, starting right where Text360_16's range ends.
    ''' </summary>
    Friend Shared Function Text376_18() As String
        Return textEncoding.GetString(data, 376, 18)
    End Function


    ''' <summary>
    ''' 22 characters from bytes 962 through 1005; Text1006_78 begins at the next byte.
    ''' </summary>
    Friend Shared Function Text962_44() As String
        Return textEncoding.GetString(data, 962, 44)
    End Function


    ''' <summary>
    ''' Sixteen characters from bytes 1470 through 1501, between Text1468_2 and Text1502_30.
    ''' </summary>
    Friend Shared Function Text1470_32() As String
        Return textEncoding.GetString(data, 1470, 32)
    End Function


    ''' <summary>
    ''' Thirteen characters ending at byte 1829, directly before Text1830_152.
    ''' </summary>
    Friend Shared Function Text1804_26() As String
        Return textEncoding.GetString(data, 1804, 26)
    End Function


    ''' <summary>
    ''' Seven characters starting at 1638, the byte after Text1586_52 ends.
    ''' </summary>
    Friend Shared Function Text1638_14() As String
        Return textEncoding.GetString(data, 1638, 14)
    End Function


    ''' <summary>
    ''' Twenty characters from bytes 6 through 45; Text40_2 reads its eighteenth character.
    ''' </summary>
    Friend Shared Function Text6_40() As String
        Return textEncoding.GetString(data, 6, 40)
    End Function


    ''' <summary>
    ''' 22 characters from bytes 1532 through 1575, followed by Text1576_10.
    ''' </summary>
    Friend Shared Function Text1532_44() As String
        Return textEncoding.GetString(data, 1532, 44)
    End Function


    ''' <summary>
    ''' Nineteen characters from bytes 1118 through 1155, right after Text1100_18.
    ''' </summary>
    Friend Shared Function Text1118_38() As String
        Return textEncoding.GetString(data, 1118, 38)
    End Function


    ''' <summary>
    ''' Fifteen characters from bytes 1502 through 1531, directly before Text1532_44.
    ''' </summary>
    Friend Shared Function Text1502_30() As String
        Return textEncoding.GetString(data, 1502, 30)
    End Function


    ''' <summary>
    ''' Fourteen characters starting at 572, where Text486_86's 86 bytes end (486 + 86).
    ''' </summary>
    Friend Shared Function Text572_28() As String
        Return textEncoding.GetString(data, 572, 28)
    End Function


    Friend Shared Function Text2366_32() As String
        Return textEncoding.GetString(data, 2366, 32)
    End Function


    ''' <summary>
    ''' Seven characters from bytes 46 through 59; Text46_2 returns only the first of them.
    ''' </summary>
    Friend Shared Function Text46_14() As String
        Return textEncoding.GetString(data, 46, 14)
    End Function


    ''' <summary>
    ''' Nineteen characters starting at 394, which is 376 + 18, the end of Text376_18.
    ''' </summary>
    Friend Shared Function Text394_38() As String
        Return textEncoding.GetString(data, 394, 38)
    End Function


    Friend Shared Function Text900_26() As String
        Return textEncoding.GetString(data, 900, 26)
    End Function


    Friend Shared Function Text1338_12() As String
        Return textEncoding.GetString(data, 1338, 12)
    End Function


    Friend Shared Function Text1164_20() As String
        Return textEncoding.GetString(data, 1164, 20)
    End Function


    Friend Shared Function Text1702_22() As String
        Return textEncoding.GetString(data, 1702, 22)
    End Function


    ''' <summary>
    ''' 42 characters from bytes 1202 through 1285; Text1230_26 lies wholly inside this range.
    ''' </summary>
    Friend Shared Function Text1202_84() As String
        Return textEncoding.GetString(data, 1202, 84)
    End Function


    ''' <summary>
    ''' A single character at bytes 358 and 359, immediately after Text288_70 (288 + 70 = 358).
    ''' </summary>
    Friend Shared Function Text358_2() As String
        Return textEncoding.GetString(data, 358, 2)
    End Function


    Friend Shared Function Text2470_18() As String
        Return textEncoding.GetString(data, 2470, 18)
    End Function


    Friend Shared Function Text2454_16() As String
        Return textEncoding.GetString(data, 2454, 16)
    End Function


    ''' <summary>
    ''' Thirteen characters nested inside Text1202_84, starting at its character index 14, since
    ''' (1230 - 1202) / 2 = 14.
    ''' </summary>
    Friend Shared Function Text1230_26() As String
        Return textEncoding.GetString(data, 1230, 26)
    End Function


    Friend Shared Function Text892_8() As String
        Return textEncoding.GetString(data, 892, 8)
    End Function


    ''' <summary>
    ''' One character inside Text146_142, at its character index (214 - 146) / 2 = 34.
    ''' </summary>
    Friend Shared Function Text214_2() As String
        Return textEncoding.GetString(data, 214, 2)
    End Function


    ''' <summary>
    ''' One character inside Text146_142, at character index (158 - 146) / 2 = 6.
    ''' </summary>
    Friend Shared Function Text158_2() As String
        Return textEncoding.GetString(data, 158, 2)
    End Function


    ''' <summary>
    ''' Same start as Text46_14 but only two bytes, so it returns that string's first character.
    ''' </summary>
    Friend Shared Function Text46_2() As String
        Return textEncoding.GetString(data, 46, 2)
    End Function


    ''' <summary>
    ''' One character at 1468, the byte right after Text1350_118 ends (1350 + 118).
    ''' </summary>
    Friend Shared Function Text1468_2() As String
        Return textEncoding.GetString(data, 1468, 2)
    End Function


    ''' <summary>
    ''' One character inside Text6_40, at character index (40 - 6) / 2 = 17.
    ''' </summary>
    Friend Shared Function Text40_2() As String
        Return textEncoding.GetString(data, 40, 2)
    End Function


    ''' <summary>
    ''' One character at 1286, right after Text1202_84's last byte at 1285.
    ''' </summary>
    Friend Shared Function Text1286_2() As String
        Return textEncoding.GetString(data, 1286, 2)
    End Function


    ''' <summary>
    ''' Two characters from bytes 142 through 145; Text142_2 returns only the first.
    ''' </summary>
    Friend Shared Function Text142_4() As String
        Return textEncoding.GetString(data, 142, 4)
    End Function


    ''' <summary>
    ''' The longest slice here: 152 bytes, so 76 characters, from 1830 through 1981.
    ''' </summary>
    Friend Shared Function Text1830_152() As String
        Return textEncoding.GetString(data, 1830, 152)
    End Function


    Friend Shared Function Text468_18() As String
        Return textEncoding.GetString(data, 468, 18)
    End Function


    Friend Shared Function Text2184_18() As String
        Return textEncoding.GetString(data, 2184, 18)
    End Function


    Friend Shared Function Text1982_16() As String
        Return textEncoding.GetString(data, 1982, 16)
    End Function


    Friend Shared Function Text432_36() As String
        Return textEncoding.GetString(data, 432, 36)
    End Function


    ''' <summary>
    ''' Thirty characters from bytes 60 through 119; Text120_22 starts right after.
    ''' </summary>
    Friend Shared Function Text60_60() As String
        Return textEncoding.GetString(data, 60, 60)
    End Function


    Friend Shared Function Text874_18() As String
        Return textEncoding.GetString(data, 874, 18)
    End Function


    Friend Shared Function Text1100_18() As String
        Return textEncoding.GetString(data, 1100, 18)
    End Function


    ''' <summary>
    ''' 45 characters starting at 2488, which is 2470 + 18, the end of Text2470_18.
    ''' </summary>
    Friend Shared Function Text2488_90() As String
        Return textEncoding.GetString(data, 2488, 90)
    End Function


    Friend Shared Function Text1184_10() As String
        Return textEncoding.GetString(data, 1184, 10)
    End Function


    Friend Shared Function Text1194_8() As String
        Return textEncoding.GetString(data, 1194, 8)
    End Function


    Friend Shared Function Text2156_28() As String
        Return textEncoding.GetString(data, 2156, 28)
    End Function


    ''' <summary>
    ''' 32 characters starting at 720, where Text674_46 ends (674 + 46).
    ''' </summary>
    Friend Shared Function Text720_64() As String
        Return textEncoding.GetString(data, 720, 64)
    End Function


    Friend Shared Function Text926_26() As String
        Return textEncoding.GetString(data, 926, 26)
    End Function


    Friend Shared Function Text1724_4() As String
        Return textEncoding.GetString(data, 1724, 4)
    End Function


    Friend Shared Function Text1680_22() As String
        Return textEncoding.GetString(data, 1680, 22)
    End Function


    Friend Shared Function Text1332_6() As String
        Return textEncoding.GetString(data, 1332, 6)
    End Function


    Friend Shared Function Text1288_44() As String
        Return textEncoding.GetString(data, 1288, 44)
    End Function


    Friend Shared Function Text784_46() As String
        Return textEncoding.GetString(data, 784, 46)
    End Function


    ''' <summary>
    ''' 71 characters from bytes 146 through 287; three shorter accessors read single characters
    ''' inside this range.
    ''' </summary>
    Friend Shared Function Text146_142() As String
        Return textEncoding.GetString(data, 146, 142)
    End Function


    Friend Shared Function Text952_10() As String
        Return textEncoding.GetString(data, 952, 10)
    End Function


    Friend Shared Function Text600_40() As String
        Return textEncoding.GetString(data, 600, 40)
    End Function


    Friend Shared Function Text120_22() As String
        Return textEncoding.GetString(data, 120, 22)
    End Function


    Friend Shared Function Text2322_44() As String
        Return textEncoding.GetString(data, 2322, 44)
    End Function


    Friend Shared Function Text2202_86() As String
        Return textEncoding.GetString(data, 2202, 86)
    End Function


    Friend Shared Function Text486_86() As String
        Return textEncoding.GetString(data, 486, 86)
    End Function


    Friend Shared Function Text2128_28() As String
        Return textEncoding.GetString(data, 2128, 28)
    End Function


    Friend Shared Function Text1652_28() As String
        Return textEncoding.GetString(data, 1652, 28)
    End Function


    ''' <summary>
    ''' Sixteen characters nested inside Text1006_78, from its character index (1034 - 1006) / 2 =
    ''' 14.
    ''' </summary>
    Friend Shared Function Text1034_32() As String
        Return textEncoding.GetString(data, 1034, 32)
    End Function


    Friend Shared Function Text830_28() As String
        Return textEncoding.GetString(data, 830, 28)
    End Function


    Friend Shared Function Text1998_78() As String
        Return textEncoding.GetString(data, 1998, 78)
    End Function


    Friend Shared Function Text2076_40() As String
        Return textEncoding.GetString(data, 2076, 40)
    End Function


    ''' <summary>
    ''' 59 characters from bytes 1350 through 1467.
    ''' </summary>
    Friend Shared Function Text1350_118() As String
        Return textEncoding.GetString(data, 1350, 118)
    End Function


    Friend Shared Function Text2398_56() As String
        Return textEncoding.GetString(data, 2398, 56)
    End Function


    Friend Shared Function Text1586_52() As String
        Return textEncoding.GetString(data, 1586, 52)
    End Function


    ''' <summary>
    ''' 38 characters starting at 1728, right after Text1724_4 (1724 + 4).
    ''' </summary>
    Friend Shared Function Text1728_76() As String
        Return textEncoding.GetString(data, 1728, 76)
    End Function


    Friend Shared Function Text2578_26() As String
        Return textEncoding.GetString(data, 2578, 26)
    End Function


    Friend Shared Function Text640_34() As String
        Return textEncoding.GetString(data, 640, 34)
    End Function


    Friend Shared Function Text2116_12() As String
        Return textEncoding.GetString(data, 2116, 12)
    End Function


    ''' <summary>
    ''' Three characters from the first six bytes of the buffer; Text6_40 continues from byte 6.
    ''' </summary>
    Friend Shared Function Text0_6() As String
        Return textEncoding.GetString(data, 0, 6)
    End Function


    ''' <summary>
    ''' Same start as Text360_16 but two bytes shorter, so seven characters instead of eight.
    ''' </summary>
    Friend Shared Function Text360_14() As String
        Return textEncoding.GetString(data, 360, 14)
    End Function


    Friend Shared Function Text1156_8() As String
        Return textEncoding.GetString(data, 1156, 8)
    End Function


    Friend Shared Function Text1084_16() As String
        Return textEncoding.GetString(data, 1084, 16)
    End Function


    Friend Shared Function Text858_16() As String
        Return textEncoding.GetString(data, 858, 16)
    End Function


    Friend Shared Function Text2306_16() As String
        Return textEncoding.GetString(data, 2306, 16)
    End Function


    ''' <summary>
    ''' Eight characters from bytes 360 through 375, the one-character-longer form of Text360_14.
    ''' </summary>
    Friend Shared Function Text360_16() As String
        Return textEncoding.GetString(data, 360, 16)
    End Function


    Friend Shared Function Text1576_10() As String
        Return textEncoding.GetString(data, 1576, 10)
    End Function


    ''' <summary>
    ''' Ends at byte 2621, the highest byte read by any accessor, so the decoded buffer must hold at
    ''' least 2622 bytes or GetString throws ArgumentOutOfRangeException.
    ''' </summary>
    Friend Shared Function Text2604_18() As String
        Return textEncoding.GetString(data, 2604, 18)
    End Function


    Friend Shared Function Text2288_18() As String
        Return textEncoding.GetString(data, 2288, 18)
    End Function


    ''' <summary>
    ''' One character at bytes 142 and 143, the first half of Text142_4's range.
    ''' </summary>
    Friend Shared Function Text142_2() As String
        Return textEncoding.GetString(data, 142, 2)
    End Function


    ''' <summary>
    ''' 39 characters from bytes 1006 through 1083; Text1084_16 follows directly.
    ''' </summary>
    Friend Shared Function Text1006_78() As String
        Return textEncoding.GetString(data, 1006, 78)
    End Function


    Friend Shared Function Text674_46() As String
        Return textEncoding.GetString(data, 674, 46)
    End Function


    ''' <summary>
    ''' 35 characters starting at 288, where Text146_142 ends (146 + 142).
    ''' </summary>
    Friend Shared Function Text288_70() As String
        Return textEncoding.GetString(data, 288, 70)
    End Function

End Class

End Namespace
