Option Explicit On
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.FileIO.FileSystem

''' <summary>
''' All lookups share one signature: two String codes in, a System.Drawing.Image out. A caller can
''' pick one by name and pass the same pair of codes to any of them. As a Module, its members are
''' Shared and reachable without qualification wherever Torlavo.mInc.Img is imported.
''' </summary>
Public Module Mdl_Images

    ''' <summary>
    ''' Module fields exist once for the whole process, not once per caller. They are separate from
    ''' the Code_images and Code_images2 parameters, which carry no underscore and so never refer to
    ''' these fields.
    ''' </summary>
    Private _Code_images As String = ""
    ''' <summary>
    ''' Being Private, this field can be read or assigned only by code inside Mdl_Images; because
    ''' module state is shared, any value written here would be seen by every caller in the process.
    ''' </summary>
    Private _Code_images2 As String = ""

    ''' <summary>
    ''' The pictures are in Resources.resx, each under its function's name without Image_.
    ''' </summary>
    Private ReadOnly _Resources As New Global.System.Resources.ResourceManager("Torlavo.mInc.Img.Resources", GetType(Mdl_Images).Assembly)

    ''' <summary>
    ''' Every lookup here returns its picture whatever the two codes hold, including Nothing or
    ''' empty strings.
    ''' </summary>
    Public Function Image_Incendie_Aide_11000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' GetObject looks up the key in the resource set for the calling thread's CurrentUICulture
        ' and falls back to the neutral resources embedded in this assembly, returning an Object
        ' that CType turns into an Image. When no entry has this key, GetObject returns Nothing
        ' and CType passes Nothing through, so the caller receives Nothing rather than an
        ' exception.
        Return CType(_Resources.GetObject("Incendie_Aide_11000"), Image)
    End Function

    ''' <summary>
    ''' The string key given to GetObject is the only thing that tells one lookup from another; the
    ''' function name itself plays no part in which picture comes back.
    ''' </summary>
    Public Function Image_Incendie_Aide_11200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' The key Incendie_Aide_11200 is matched exactly, so a resx entry named Incendie_Aide_1120
        ' would not be found and this call would return Nothing.
        Return CType(_Resources.GetObject("Incendie_Aide_11200"), Image)
    End Function

    ''' <summary>
    ''' The numeric suffixes are not sorted in this file, and several differ only by a trailing
    ''' zero: 1210 here versus 12100 further down, or 1220 versus 12200. Find a lookup by its full
    ''' name, not by its position.
    ''' </summary>
    Public Function Image_Incendie_Aide_1210(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' Example: this call asks for Incendie_Aide_1210, while Image_Incendie_Aide_12100 asks for
        ' Incendie_Aide_12100. If the resx held only the latter, this lookup would return Nothing,
        ' never the neighbouring picture.
        Return CType(_Resources.GetObject("Incendie_Aide_1210"), Image)
    End Function

    Public Function Image_Incendie_Aide_12130(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' If the entry under Incendie_Aide_12130 holds something other than an Image, such as a
        ' String or an Icon, CType cannot convert it and throws InvalidCastException, because
        ' System.Drawing.Icon does not derive from Image.
        Return CType(_Resources.GetObject("Incendie_Aide_12130"), Image)
    End Function

    Public Function Image_Incendie_Aide_12210(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' _Resources was built with the base name Torlavo.mInc.Img.Resources. If the assembly has
        ' no embedded resources under that name, this GetObject call throws
        ' MissingManifestResourceException, and every other lookup in the module fails the same
        ' way.
        Return CType(_Resources.GetObject("Incendie_Aide_12210"), Image)
    End Function

    Public Function Image_Incendie_Aide_13100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' _Resources never sets IgnoreCase, so GetObject compares keys case-sensitively: a request
        ' for Incendie_aide_13100 would not match this entry.
        Return CType(_Resources.GetObject("Incendie_Aide_13100"), Image)
    End Function

    Public Function Image_Incendie_Aide_13300(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' Each lookup stands on its own. None needs another to run first and none stores what it
        ' returns, so callers may invoke them in any order and as often as needed.
        Return CType(_Resources.GetObject("Incendie_Aide_13300"), Image)
    End Function

    Public Function Image_Incendie_Aide_15000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' If a satellite assembly exists for the current UI culture and holds Incendie_Aide_15000,
        ' its picture is returned in place of the neutral one; otherwise the neutral entry is
        ' used.
        Return CType(_Resources.GetObject("Incendie_Aide_15000"), Image)
    End Function

    ''' <summary>
    ''' To add a lookup, copy this pattern and change both the function name and the key. Nothing at
    ''' build time checks either against Resources.resx, so a mismatch shows up only as Nothing at
    ''' run time.
    ''' </summary>
    Public Function Image_Incendie_Aide_15200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_15200"), Image)
    End Function

    Public Function Image_Incendie_Aide_2100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' Incendie_Aide_2100 shares its leading digits with Incendie_Aide_2000 and
        ' Incendie_Aide_2. Each is a distinct entry, and a missing key never falls back to a
        ' shorter one.
        Return CType(_Resources.GetObject("Incendie_Aide_2100"), Image)
    End Function

    Public Function Image_Incendie_Aide_2300(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_2300"), Image)
    End Function

    ''' <summary>
    ''' Renaming this function leaves the key unchanged. The lookup keeps asking for
    ''' Incendie_Aide_4000 until the string literal below is edited as well, and then the name and
    ''' key no longer follow the rule stated for _Resources.
    ''' </summary>
    Public Function Image_Incendie_Aide_4000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_4000"), Image)
    End Function

    Public Function Image_Incendie_Aide_4200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' The key here ends in 4200, not 420 or 42000. The digits must match the resx entry
        ' character for character.
        Return CType(_Resources.GetObject("Incendie_Aide_4200"), Image)
    End Function

    Public Function Image_Incendie_Aide_6100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_6100"), Image)
    End Function

    Public Function Image_Incendie_Aide_6300(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' The result is typed Image. A caller that needs members of a more specific type must
        ' convert it itself, because the cast here stops at Image.
        Return CType(_Resources.GetObject("Incendie_Aide_6300"), Image)
    End Function

    Public Function Image_Incendie_Aide_8200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_8200"), Image)
    End Function

    Public Function Image_Incendie_Aide_8400(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' After this entry the Aide keys start again at 0, following the two Presentation lookups,
        ' so searching by position would pass over this group.
        Return CType(_Resources.GetObject("Incendie_Aide_8400"), Image)
    End Function


    ''' <summary>
    ''' The Images_Presentation lookups take the same two codes as the Aide ones.
    ''' </summary>
    Public Function Image_Incendie_Images_Presentation_0(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' The key keeps the Images_ segment: Incendie_Images_Presentation_0. Dropping it would ask
        ' for Incendie_Presentation_0, a different name, and the call would return Nothing.
        Return CType(_Resources.GetObject("Incendie_Images_Presentation_0"), Image)
    End Function

    Public Function Image_Incendie_Images_Presentation_1(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' Presentation_1 differs from Presentation_0 only in its last digit; the two keys name
        ' separate entries, and neither stands in for the other when missing.
        Return CType(_Resources.GetObject("Incendie_Images_Presentation_1"), Image)
    End Function

    Public Function Image_Incendie_Aide_0(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' Incendie_Aide_0 is a one-digit key with no padding, so it does not match
        ' Incendie_Aide_0000 or any other spelling of zero.
        Return CType(_Resources.GetObject("Incendie_Aide_0"), Image)

    End Function

    Public Function Image_Incendie_Aide_1(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' Incendie_Aide_1 and Incendie_Aide_1000 just below are separate entries. GetObject
        ' matches the whole key, never a prefix.
        Return CType(_Resources.GetObject("Incendie_Aide_1"), Image)
    End Function

    Public Function Image_Incendie_Aide_1000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_1000"), Image)
    End Function

    Public Function Image_Incendie_Aide_10000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' Example: Incendie_Aide_10000 has five digits and Incendie_Aide_1000 above has four.
        ' Swapping them by mistake would return the other picture without any error.
        Return CType(_Resources.GetObject("Incendie_Aide_10000"), Image)
    End Function

    Public Function Image_Incendie_Aide_10100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_10100"), Image)
    End Function

    Public Function Image_Incendie_Aide_10200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_10200"), Image)
    End Function

    Public Function Image_Incendie_Aide_10300(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_10300"), Image)
    End Function

    Public Function Image_Incendie_Aide_10400(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_10400"), Image)
    End Function

    Public Function Image_Incendie_Aide_10500(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' The 10x00 keys run 10000 through 10600 in steps of 100. A caller that builds names from
        ' a counter must still use each function by its literal name.
        Return CType(_Resources.GetObject("Incendie_Aide_10500"), Image)
    End Function

    Public Function Image_Incendie_Aide_10600(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_10600"), Image)
    End Function

    Public Function Image_Incendie_Aide_1100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_1100"), Image)
    End Function

    Public Function Image_Incendie_Aide_1110(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' Incendie_Aide_1110 is a four-digit key, while Incendie_Aide_11100 just below has five.
        ' The two differ only by the trailing zero and name separate entries.
        Return CType(_Resources.GetObject("Incendie_Aide_1110"), Image)
    End Function

    Public Function Image_Incendie_Aide_11100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_11100"), Image)
    End Function

    Public Function Image_Incendie_Aide_11300(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_11300"), Image)
    End Function

    Public Function Image_Incendie_Aide_1200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_1200"), Image)
    End Function

    Public Function Image_Incendie_Aide_12000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_12000"), Image)
    End Function

    Public Function Image_Incendie_Aide_12100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_12100"), Image)
    End Function

    Public Function Image_Incendie_Aide_12110(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' Incendie_Aide_12110 sits beside 12100 and 12120. It is not derived from
        ' Incendie_Aide_1210 above, and a request for one never returns the other.
        Return CType(_Resources.GetObject("Incendie_Aide_12110"), Image)
    End Function

    Public Function Image_Incendie_Aide_12120(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_12120"), Image)
    End Function

    Public Function Image_Incendie_Aide_1220(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' Incendie_Aide_1220 here and Incendie_Aide_12200 next are the second pair that differ
        ' only by a trailing zero. Check the digit count when choosing between them.
        Return CType(_Resources.GetObject("Incendie_Aide_1220"), Image)
    End Function

    Public Function Image_Incendie_Aide_12200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_12200"), Image)
    End Function

    Public Function Image_Incendie_Aide_1230(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' Incendie_Aide_1230 has no five-digit partner in this module; a call for
        ' Image_Incendie_Aide_12300 would not compile because that function does not exist.
        Return CType(_Resources.GetObject("Incendie_Aide_1230"), Image)
    End Function

    Public Function Image_Incendie_Aide_13200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_13200"), Image)
    End Function

    Public Function Image_Incendie_Aide_13400(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_13400"), Image)
    End Function

    Public Function Image_Incendie_Aide_13500(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_13500"), Image)
    End Function

    Public Function Image_Incendie_Aide_14000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_14000"), Image)
    End Function

    Public Function Image_Incendie_Aide_14100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_14100"), Image)
    End Function

    Public Function Image_Incendie_Aide_14200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_14200"), Image)
    End Function

    Public Function Image_Incendie_Aide_14300(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_14300"), Image)
    End Function

    Public Function Image_Incendie_Aide_14400(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' The 14x00 keys run 14000 through 14700. Each has its own function, and none is reached
        ' through another.
        Return CType(_Resources.GetObject("Incendie_Aide_14400"), Image)
    End Function

    Public Function Image_Incendie_Aide_14500(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_14500"), Image)
    End Function

    Public Function Image_Incendie_Aide_14600(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_14600"), Image)
    End Function

    Public Function Image_Incendie_Aide_14700(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_14700"), Image)
    End Function

    Public Function Image_Incendie_Aide_15100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_15100"), Image)
    End Function

    Public Function Image_Incendie_Aide_16100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_16100"), Image)
    End Function

    Public Function Image_Incendie_Aide_16110(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' Incendie_Aide_16110 and Incendie_Aide_16120 share the 161 prefix with
        ' Incendie_Aide_16100 but are matched whole, so each must exist in the resx under its
        ' exact name.
        Return CType(_Resources.GetObject("Incendie_Aide_16110"), Image)
    End Function

    Public Function Image_Incendie_Aide_16120(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_16120"), Image)
    End Function

    Public Function Image_Incendie_Aide_16210(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_16210"), Image)
    End Function

    Public Function Image_Incendie_Aide_17000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_17000"), Image)
    End Function

    Public Function Image_Incendie_Aide_17100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_17100"), Image)
    End Function

    Public Function Image_Incendie_Aide_17200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_17200"), Image)
    End Function


    Public Function Image_Incendie_Aide_2(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' Example: Incendie_Aide_2 is one digit long, while Image_Incendie_Aide_2000 below asks
        ' for Incendie_Aide_2000. They are unrelated entries despite the shared leading digit.
        Return CType(_Resources.GetObject("Incendie_Aide_2"), Image)
    End Function

    Public Function Image_Incendie_Aide_2000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_2000"), Image)
    End Function


    Public Function Image_Incendie_Aide_2200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_2200"), Image)
    End Function

    Public Function Image_Incendie_Aide_3100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_3100"), Image)
    End Function

    Public Function Image_Incendie_Aide_3200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_3200"), Image)
    End Function

    Public Function Image_Incendie_Aide_3300(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_3300"), Image)
    End Function

    Public Function Image_Incendie_Aide_4100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_4100"), Image)
    End Function

    Public Function Image_Incendie_Aide_4300(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_4300"), Image)
    End Function

    Public Function Image_Incendie_Aide_5000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_5000"), Image)
    End Function

    Public Function Image_Incendie_Aide_5100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_5100"), Image)
    End Function

    Public Function Image_Incendie_Aide_5200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_5200"), Image)
    End Function

    Public Function Image_Incendie_Aide_5300(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_5300"), Image)
    End Function

    Public Function Image_Incendie_Aide_5400(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_5400"), Image)
    End Function

    Public Function Image_Incendie_Aide_5500(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' Incendie_Aide_5500 closes the 5x00 run that starts at 5000. As everywhere in the module,
        ' a missing entry returns Nothing rather than throwing.
        Return CType(_Resources.GetObject("Incendie_Aide_5500"), Image)
    End Function

    Public Function Image_Incendie_Aide_6000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_6000"), Image)
    End Function

    Public Function Image_Incendie_Aide_6200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_6200"), Image)
    End Function

    Public Function Image_Incendie_Aide_7100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_7100"), Image)
    End Function

    Public Function Image_Incendie_Aide_7200(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_7200"), Image)
    End Function

    Public Function Image_Incendie_Aide_8100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_8100"), Image)
    End Function

    Public Function Image_Incendie_Aide_8300(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_8300"), Image)
    End Function

    Public Function Image_Incendie_Aide_9000(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' Incendie_Aide_9000 and Incendie_Aide_9100 end the numeric Aide keys. The remaining
        ' lookups use the consignes group and one key without a suffix.
        Return CType(_Resources.GetObject("Incendie_Aide_9000"), Image)
    End Function

    Public Function Image_Incendie_Aide_9100(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_Aide_9100"), Image)
    End Function


    ''' <summary>
    ''' These suffixes mix digits and letters (1, 12, 4, 8, A1, A2), so the name cannot be built
    ''' from a number alone. Each lookup must be called by its literal name.
    ''' </summary>
    Public Function Image_Incendie_consignes_1(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' The segment consignes is lower-case, unlike Aide. Because the match is case-sensitive, a
        ' request for Incendie_Consignes_1 would return Nothing.
        Return CType(_Resources.GetObject("Incendie_consignes_1"), Image)
    End Function

    Public Function Image_Incendie_consignes_12(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' Incendie_consignes_12 and Incendie_consignes_1 are separate keys; the shorter one is
        ' never returned for the longer one.
        Return CType(_Resources.GetObject("Incendie_consignes_12"), Image)
    End Function

    Public Function Image_Incendie_consignes_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_consignes_4"), Image)
    End Function

    Public Function Image_Incendie_consignes_8(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_consignes_8"), Image)
    End Function

    Public Function Image_Incendie_consignes_A1(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' A1 uses an upper-case letter, so a lookup of Incendie_consignes_a1 would not find this
        ' entry.
        Return CType(_Resources.GetObject("Incendie_consignes_A1"), Image)
    End Function

    Public Function Image_Incendie_consignes_A2(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return CType(_Resources.GetObject("Incendie_consignes_A2"), Image)
    End Function

    ''' <summary>
    ''' Images_Autres_equipements has no suffix, unlike every other lookup here, yet it takes the
    ''' same two codes.
    ''' </summary>
    Public Function Image_Incendie_Images_Autres_equipements(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' The key mixes capitals and lower case, as in Autres_equipements, and must be spelt
        ' exactly so. A missing entry yields Nothing, as it does for every other lookup.
        Return CType(_Resources.GetObject("Incendie_Images_Autres_equipements"), Image)
    End Function
End Module
