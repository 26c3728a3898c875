Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Reflection

'cette fonction récupère un fichier image depuis les ressources du projet
''' <summary>
''' A Module compiles to a class whose members are all Shared. Every lookup here is called without
''' an instance, and the two fields below exist once for the whole process, so every caller and
''' thread sees the same values. All lookups share the signature (String, String) As Image, so a
''' caller can switch from one picture to another without changing the arguments it passes.
''' </summary>
Public Module Mdl_Images
    'declare the name of the field used ot keep value between call
    Private _Code_images As String 'ex. 001001
    ''' <summary>
    ''' Like _Code_images, this is a single shared slot. A value stored during one call stays for
    ''' the next call, whichever caller makes it.
    ''' </summary>
    Private _Code_images2 As String 'ex. area_D1_bh_01-01


#Region "Function for specifed images"
    ''' <summary>
    ''' Each lookup returns the resource of the same name without its Image_ prefix (here dept01_4)
    ''' from My.Resources. Neither argument is read, so null, empty, duplicate or unknown codes all
    ''' give the same picture.
    ''' </summary>
    Public Function Image_dept01_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' My.Resources.dept01_4 is a strongly typed property built from the project's resources.
        ' If that resource is renamed or deleted, this line stops compiling, so the problem shows
        ' up at build time rather than when the picture is requested.
        Return My.Resources.dept01_4
    End Function
    ''' <summary>
    ''' Department numbers are zero-padded to two digits (02, not 2). Keep the padding when adding a
    ''' lookup, so the names stay in department order when sorted as text and callers can write the
    ''' name from the padded code.
    ''' </summary>
    Public Function Image_dept02_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' This returns the dept02_3 resource. The matching Image_dept02_4 is declared in the
        ' department region further down, and the two functions differ only in which resource
        ' property they return.
        Return My.Resources.dept02_3
    End Function
    ''' <summary>
    ''' Image_dept03_3 pairs with Image_dept03_4 in the lower region. To switch department 03
    ''' between its two pictures, a caller changes which function it calls, because the result
    ''' depends on the function name alone.
    ''' </summary>
    Public Function Image_dept03_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept03_3
    End Function
    ''' <summary>
    ''' Both variants of one department can sit in this region, as dept04_3 and dept04_4 do here. A
    ''' department can also be split with the region further down, as dept01_4 here and dept01_3
    ''' there. Search both regions before adding a variant, since a second function with the same
    ''' name and parameters will not compile.
    ''' </summary>
    Public Function Image_dept04_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' Nothing inside Image_dept04_3 or Image_dept04_4 chooses between the two pictures. The
        ' choice is made entirely by which of the two names the caller invokes.
        Return My.Resources.dept04_3
    End Function
    ''' <summary>
    ''' Image_dept04_4 comes directly after its _3 partner, so the department 04 pair can be checked
    ''' here without searching the lower region.
    ''' </summary>
    Public Function Image_dept04_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept04_4
    End Function
    ''' <summary>
    ''' Image_dept05_4 is one half of department 05, and Image_dept05_3 is in the lower region. This
    ''' is the reverse of department 04, where both halves sit together here.
    ''' </summary>
    Public Function Image_dept05_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept05_4
    End Function
    ''' <summary>
    ''' Department 06 has both its _3 and _4 in this region. The others that do are 04, 08, 21, 23,
    ''' 25, 27, 29, 40, 42, 44, 46, 48, 61, 63, 65, 67, 69, 80, 82, 84 and 86. None of these appear
    ''' in the lower region.
    ''' </summary>
    Public Function Image_dept06_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept06_3
    End Function
    Public Function Image_dept06_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept06_4
    End Function
    ''' <summary>
    ''' Only the _3 picture of department 07 is declared here, and Image_dept07_4 is in the lower
    ''' region.
    ''' </summary>
    Public Function Image_dept07_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept07_3
    End Function
    ''' <summary>
    ''' dept08_3 and dept08_4 follow each other here, so department 08 has no entry in the lower
    ''' region.
    ''' </summary>
    Public Function Image_dept08_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept08_3
    End Function
    Public Function Image_dept08_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept08_4
    End Function
    ''' <summary>
    ''' Department 09 is split, with Image_dept09_4 here and Image_dept09_3 below. Departments 09,
    ''' 10 and 11 all keep _4 in this region and _3 in the lower one.
    ''' </summary>
    Public Function Image_dept09_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept09_4
    End Function
    Public Function Image_dept10_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept10_4
    End Function
    Public Function Image_dept11_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept11_4
    End Function

    ''' <summary>
    ''' Department 12 reverses that arrangement, with _3 here and _4 in the lower region. Department
    ''' 13 just after it does the same.
    ''' </summary>
    Public Function Image_dept12_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept12_3
    End Function

    Public Function Image_dept13_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept13_3
    End Function
    ''' <summary>
    ''' Image_dept14_4 returns dept14_4, and its _3 partner is declared in the lower region.
    ''' Department 15 is split the same way.
    ''' </summary>
    Public Function Image_dept14_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept14_4
    End Function
    Public Function Image_dept15_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept15_4
    End Function
    ''' <summary>
    ''' Departments 16 and 17 keep _3 here and _4 below. Departments 18 and 19 after them keep _4
    ''' here and _3 below.
    ''' </summary>
    Public Function Image_dept16_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept16_3
    End Function
    Public Function Image_dept17_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept17_3
    End Function
    Public Function Image_dept18_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept18_4
    End Function
    Public Function Image_dept19_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept19_4
    End Function

    ''' <summary>
    ''' dept21 keeps both its variants here, the same as dept04. Its partner does not need to be
    ''' looked for further down.
    ''' </summary>
    Public Function Image_dept21_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' A name such as Image_dept20_3, formed from a numeric code, matches no member in either
        ' region. Code that turns numbers 01 to 29 into names therefore has one number without a
        ' lookup.
        Return My.Resources.dept21_3
    End Function
    Public Function Image_dept21_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept21_4
    End Function
    ''' <summary>
    ''' Department 22 has _3 here and its _4 in the lower region, where it directly follows
    ''' Image_dept19_3.
    ''' </summary>
    Public Function Image_dept22_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept22_3
    End Function
    Public Function Image_dept23_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept23_3
    End Function
    Public Function Image_dept23_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept23_4
    End Function
    ''' <summary>
    ''' Department 24 has only its _4 here. Image_dept24_3 is below, between Image_dept22_4 and
    ''' Image_dept26_4.
    ''' </summary>
    Public Function Image_dept24_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept24_4
    End Function
    Public Function Image_dept25_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept25_3
    End Function
    Public Function Image_dept25_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept25_4
    End Function
    ''' <summary>
    ''' Department 26 keeps _3 here and _4 below. Department 28, two entries further on, is split
    ''' the other way, with _4 here and _3 below.
    ''' </summary>
    Public Function Image_dept26_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept26_3
    End Function
    Public Function Image_dept27_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept27_3
    End Function
    Public Function Image_dept27_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept27_4
    End Function
    Public Function Image_dept28_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept28_4
    End Function
    Public Function Image_dept29_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept29_3
    End Function
    Public Function Image_dept29_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept29_4
    End Function
    ''' <summary>
    ''' There is no dept20 lookup, because Corsica uses the codes 2A and 2B. As text, these sort
    ''' after 29, which is why they are placed between dept29 and dept30 in both regions.
    ''' </summary>
    Public Function Image_dept2A_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' The codes 2A and 2B contain a letter, so formatting a number with two digits never
        ' produces these names. A caller needs the literal text 2A or 2B to reach them.
        Return My.Resources.dept2A_4
    End Function
    ''' <summary>
    ''' 2B_3 here pairs with 2B_4 further down, and 2A_4 above pairs with 2A_3 further down. Every
    ''' Corsican code keeps one _3 and one _4 in the same way as the numbered departments.
    ''' </summary>
    Public Function Image_dept2B_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' Visual Basic member names ignore case, so Image_dept2b_3 would be the same name as
        ' Image_dept2B_3. Declaring a lower-case variant would clash with this function rather
        ' than add a new lookup.
        Return My.Resources.dept2B_3
    End Function
    ''' <summary>
    ''' Department 30 opens the run that follows the two letter codes. Image_dept30_4 is here and
    ''' Image_dept30_3 is in the lower region.
    ''' </summary>
    Public Function Image_dept30_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept30_4
    End Function
    ''' <summary>
    ''' Departments 31 and 32 keep _3 here and _4 below. Departments 33 and 34 then keep _4 here and
    ''' _3 below.
    ''' </summary>
    Public Function Image_dept31_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept31_3
    End Function
    Public Function Image_dept32_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept32_3
    End Function
    Public Function Image_dept33_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept33_4
    End Function
    Public Function Image_dept34_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept34_4
    End Function
    ''' <summary>
    ''' Departments 35 and 36 keep _3 here and _4 below. Departments 37 and 38 keep _4 here and _3
    ''' below.
    ''' </summary>
    Public Function Image_dept35_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept35_3
    End Function
    Public Function Image_dept36_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept36_3
    End Function
    Public Function Image_dept37_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept37_4
    End Function
    Public Function Image_dept38_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept38_4
    End Function
    ''' <summary>
    ''' Department 39 has _3 here and _4 below. Department 40, which follows, keeps both variants in
    ''' this region.
    ''' </summary>
    Public Function Image_dept39_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept39_3
    End Function
    Public Function Image_dept40_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept40_3
    End Function
    Public Function Image_dept40_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept40_4
    End Function
    ''' <summary>
    ''' Department 41 keeps _3 here and _4 below. Department 42 next to it is complete in this
    ''' region.
    ''' </summary>
    Public Function Image_dept41_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept41_3
    End Function
    Public Function Image_dept42_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept42_3
    End Function
    Public Function Image_dept42_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept42_4
    End Function
    ''' <summary>
    ''' Department 43 has _4 here and _3 in the lower region.
    ''' </summary>
    Public Function Image_dept43_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept43_4
    End Function
    Public Function Image_dept44_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept44_3
    End Function
    Public Function Image_dept44_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept44_4
    End Function
    ''' <summary>
    ''' Department 45 has _3 here and _4 in the lower region. Departments 44 and 46 on either side
    ''' are complete here.
    ''' </summary>
    Public Function Image_dept45_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept45_3
    End Function
    Public Function Image_dept46_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept46_3
    End Function
    Public Function Image_dept46_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept46_4
    End Function
    ''' <summary>
    ''' Department 47 has _4 here and _3 below. Department 48 after it keeps both variants in this
    ''' region.
    ''' </summary>
    Public Function Image_dept47_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept47_4
    End Function
    Public Function Image_dept48_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept48_3
    End Function
    Public Function Image_dept48_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept48_4
    End Function
    ''' <summary>
    ''' Departments 49, 50 and 51 keep _3 here with _4 below. Departments 52 and 53 keep _4 here
    ''' with _3 below.
    ''' </summary>
    Public Function Image_dept49_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept49_3
    End Function
    Public Function Image_dept50_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept50_3
    End Function
    Public Function Image_dept51_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept51_3
    End Function
    Public Function Image_dept52_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept52_4
    End Function
    Public Function Image_dept53_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept53_4
    End Function
    ''' <summary>
    ''' Departments 54 and 55 keep _3 here and _4 below. Departments 56 and 57 keep _4 here and _3
    ''' below.
    ''' </summary>
    Public Function Image_dept54_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept54_3
    End Function
    Public Function Image_dept55_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept55_3
    End Function
    Public Function Image_dept56_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept56_4
    End Function
    Public Function Image_dept57_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept57_4
    End Function
    ''' <summary>
    ''' Departments 58, 59 and 60 all keep _3 here and _4 in the lower region.
    ''' </summary>
    Public Function Image_dept58_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept58_3
    End Function
    Public Function Image_dept59_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept59_3
    End Function
    Public Function Image_dept60_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept60_3
    End Function
    Public Function Image_dept61_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept61_3
    End Function
    Public Function Image_dept61_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept61_4
    End Function
    ''' <summary>
    ''' Department 62 has _4 here and _3 below. Departments 61 and 63 around it are complete in this
    ''' region.
    ''' </summary>
    Public Function Image_dept62_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept62_4
    End Function
    Public Function Image_dept63_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept63_3
    End Function
    Public Function Image_dept63_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept63_4
    End Function
    ''' <summary>
    ''' Department 64 keeps _3 here and _4 in the lower region.
    ''' </summary>
    Public Function Image_dept64_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept64_3
    End Function
    Public Function Image_dept65_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept65_3
    End Function
    Public Function Image_dept65_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept65_4
    End Function
    ''' <summary>
    ''' Department 66 has _4 here and _3 below. Departments 65 and 67 next to it are complete here.
    ''' </summary>
    Public Function Image_dept66_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept66_4
    End Function
    Public Function Image_dept67_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept67_3
    End Function
    Public Function Image_dept67_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept67_4
    End Function
    ''' <summary>
    ''' Department 68 keeps _3 here and _4 in the lower region. Department 69 after it has both
    ''' variants here.
    ''' </summary>
    Public Function Image_dept68_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept68_3
    End Function
    Public Function Image_dept69_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept69_3
    End Function
    Public Function Image_dept69_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept69_4
    End Function
    ''' <summary>
    ''' Department 70 has _3 here and _4 below. Departments 71 and 72 that follow keep _4 here and
    ''' _3 below.
    ''' </summary>
    Public Function Image_dept70_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept70_3
    End Function
    Public Function Image_dept71_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept71_4
    End Function
    Public Function Image_dept72_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept72_4
    End Function
    ''' <summary>
    ''' Departments 73 and 74 keep _3 here and _4 below. Departments 75 and 76 keep _4 here and _3
    ''' below.
    ''' </summary>
    Public Function Image_dept73_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept73_3
    End Function
    Public Function Image_dept74_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept74_3
    End Function
    Public Function Image_dept75_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept75_4
    End Function
    Public Function Image_dept76_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept76_4
    End Function
    ''' <summary>
    ''' Departments 77 and 78 keep _3 here and _4 below. Department 79 keeps _4 here and _3 below.
    ''' </summary>
    Public Function Image_dept77_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept77_3
    End Function
    Public Function Image_dept78_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept78_3
    End Function
    Public Function Image_dept79_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept79_4
    End Function
    Public Function Image_dept80_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept80_3
    End Function
    Public Function Image_dept80_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept80_4
    End Function
    ''' <summary>
    ''' Department 81 has _4 here and _3 below. It sits between departments 80 and 82, which are
    ''' both complete in this region.
    ''' </summary>
    Public Function Image_dept81_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept81_4
    End Function
    Public Function Image_dept82_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept82_3
    End Function
    Public Function Image_dept82_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept82_4
    End Function
    ''' <summary>
    ''' Department 83 has _3 here and _4 below. Departments 84 and 86 around it are complete here.
    ''' </summary>
    Public Function Image_dept83_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept83_3
    End Function
    Public Function Image_dept84_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept84_3
    End Function
    Public Function Image_dept84_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept84_4
    End Function
    ''' <summary>
    ''' Department 85 keeps _4 here and its _3 in the lower region.
    ''' </summary>
    Public Function Image_dept85_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept85_4
    End Function
    Public Function Image_dept86_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept86_3
    End Function
    Public Function Image_dept86_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept86_4
    End Function
    ''' <summary>
    ''' Departments 87 and 88 keep _3 here. Departments 89, 90 and 91 after them keep _4 here, and
    ''' each partner is in the lower region.
    ''' </summary>
    Public Function Image_dept87_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept87_3
    End Function
    Public Function Image_dept88_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept88_3
    End Function
    Public Function Image_dept89_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept89_4
    End Function
    Public Function Image_dept90_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept90_4
    End Function
    Public Function Image_dept91_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept91_4
    End Function
    ''' <summary>
    ''' Departments 92 and 93 keep _3 here and _4 below. Department 94 keeps _4 here and _3 below.
    ''' </summary>
    Public Function Image_dept92_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept92_3
    End Function
    Public Function Image_dept93_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept93_3
    End Function
    Public Function Image_dept94_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept94_4
    End Function
    ''' <summary>
    ''' dept95 is the highest number. Between them, the two regions hold exactly one _3 and one _4
    ''' for each code from 01 to 95, without 20 but with 2A and 2B.
    ''' </summary>
    Public Function Image_dept95_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' The partner Image_dept95_3 is the last department lookup of the lower region.
        Return My.Resources.dept95_4
    End Function
#End Region

#Region "actions toolbar buttons images"
    ''' <summary>
    ''' The toolbar lookups keep the map lookups' signature, so a toolbar can pass the same two
    ''' codes it uses for maps. These names are Public members of the module, and renaming one
    ''' breaks every caller that uses it by that name.
    ''' </summary>
    Public Function Image_image_btn_origine(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' The resource name image_btn_origine already begins with image_. Adding the leading
        ' Image_ that every lookup carries gives the doubled Image_image_ in this function's name.
        Return My.Resources.image_btn_origine
    End Function
    ''' <summary>
    ''' Like the other toolbar lookups, this returns the same picture whatever codes are passed.
    ''' </summary>
    Public Function Image_image_btn_propagation(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' The picture shown through this lookup changes only if this line names a different
        ' resource. Nothing here reads the codes or the module's two fields.
        Return My.Resources.image_btn_propagation
    End Function
    ''' <summary>
    ''' Image_image_btn_reduire returns image_btn_reduire, which is the function name with the
    ''' leading Image_ removed.
    ''' </summary>
    Public Function Image_image_btn_reduire(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.image_btn_reduire
    End Function
    ''' <summary>
    ''' The four toolbar lookups in this region share no state. Removing or renaming one affects
    ''' only the callers that use that exact name.
    ''' </summary>
    Public Function Image_image_btn_variation(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.image_btn_variation
    End Function

#End Region

#Region "Home images"
    ''' <summary>
    ''' This home-screen picture follows the same rule as the rest. The arguments are not read, so
    ''' a caller cannot get a different result by changing the codes.
    ''' </summary>
    Public Function Image_image_generalites1(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' The resource whose name ends in 1 is returned as stored, with no resizing or format
        ' change before it reaches the caller.
        Return My.Resources.image_generalites1
    End Function
#End Region

#Region "Image of the 95 french departments"
    ' 4.db = colored border black
    ' 3.db = NOT colored border black
    '* -----------------------------------------------------------------------------------------------------------------
    '** Code_images2 = 1.ai_img_dept → Risky department
    '* -----------------------------------------------------------------------------------------------------------------
    '* Code_images2 = 1.ai_img_dept → Risky department
    '* Code_images2 = 1.ai_img_area_veget → clicked vegeta tion area
    '* Code_images2 = 1.ai_img_image 'To add image width action selected
    '* -----------------------------------------------------------------------------------------------------------------

    Public Function Image_dept01_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' Image_dept01_3 opens the lower region and pairs with Image_dept01_4, the first lookup of
        ' the upper region. Both regions run in the same department order, with 2A and 2B after
        ' 29.
        Return My.Resources.dept01_3
    End Function
    ''' <summary>
    ''' Most departments listed here have their other variant in the first region, for example
    ''' dept02_4 here and dept02_3 there. A department never has the same variant in both regions,
    ''' so any new variant goes where its name is not yet declared.
    ''' </summary>
    Public Function Image_dept02_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' Departments 02 and 03 both keep _4 in this region and _3 in the upper one.
        Return My.Resources.dept02_4
    End Function
    Public Function Image_dept03_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept03_4
    End Function
    ''' <summary>
    ''' Department 05 keeps _3 here and _4 above. Department 07, next, keeps _4 here and _3 above.
    ''' </summary>
    Public Function Image_dept05_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept05_3
    End Function
    Public Function Image_dept07_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept07_4
    End Function
    ''' <summary>
    ''' Departments 09, 10 and 11 keep _3 here. Their _4 pictures are in the upper region.
    ''' </summary>
    Public Function Image_dept09_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept09_3
    End Function
    Public Function Image_dept10_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept10_3
    End Function
    Public Function Image_dept11_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept11_3
    End Function
    ''' <summary>
    ''' Departments 12 and 13 keep _4 here and _3 in the upper region.
    ''' </summary>
    Public Function Image_dept12_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept12_4
    End Function
    Public Function Image_dept13_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept13_4
    End Function
    ''' <summary>
    ''' Departments 14 and 15 have _3 here, 16 and 17 have _4, and 18 and 19 have _3 again. Each
    ''' partner is in the upper region.
    ''' </summary>
    Public Function Image_dept14_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept14_3
    End Function
    Public Function Image_dept15_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept15_3
    End Function
    Public Function Image_dept16_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept16_4
    End Function
    Public Function Image_dept17_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept17_4
    End Function
    Public Function Image_dept18_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept18_3
    End Function
    Public Function Image_dept19_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept19_3
    End Function
    ''' <summary>
    ''' This region goes from 19 straight to 22, because department 21 is complete in the upper
    ''' region and 20 has no lookup at all.
    ''' </summary>
    Public Function Image_dept22_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept22_4
    End Function
    ''' <summary>
    ''' Department 24 has _3 here, followed by 26 with _4 and 28 with _3. Departments 23, 25, 27 and
    ''' 29 are absent, because both their variants are in the upper region.
    ''' </summary>
    Public Function Image_dept24_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept24_3
    End Function
    Public Function Image_dept26_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept26_4
    End Function
    Public Function Image_dept28_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept28_3
    End Function
    ''' <summary>
    ''' 2A_3 and 2B_4 complete the Corsican pairs begun by 2A_4 and 2B_3 in the first region. As in
    ''' that region, they sit between dept29 and dept30.
    ''' </summary>
    Public Function Image_dept2A_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' For 2A the _4 is above and the _3 is here. For 2B it is the other way round, so neither
        ' letter code has both pictures in one region.
        Return My.Resources.dept2A_3
    End Function
    Public Function Image_dept2B_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept2B_4
    End Function
    ''' <summary>
    ''' Department 30 has _3 here. Departments 31 and 32 follow with _4, and 33 and 34 with _3, each
    ''' partnered above.
    ''' </summary>
    Public Function Image_dept30_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept30_3
    End Function
    Public Function Image_dept31_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept31_4
    End Function
    Public Function Image_dept32_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept32_4
    End Function
    Public Function Image_dept33_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept33_3
    End Function
    Public Function Image_dept34_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept34_3
    End Function
    ''' <summary>
    ''' Departments 35 and 36 have _4 here, 37 and 38 have _3, and 39 has _4. Department 40 is
    ''' skipped because it is complete above.
    ''' </summary>
    Public Function Image_dept35_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept35_4
    End Function
    Public Function Image_dept36_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept36_4
    End Function
    Public Function Image_dept37_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept37_3
    End Function
    Public Function Image_dept38_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept38_3
    End Function
    Public Function Image_dept39_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept39_4
    End Function
    ''' <summary>
    ''' Departments 41, 43, 45 and 47 alternate between _4 and _3 here. The even numbers 40 to 48
    ''' are skipped, since each is complete in the upper region.
    ''' </summary>
    Public Function Image_dept41_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept41_4
    End Function
    Public Function Image_dept43_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept43_3
    End Function
    Public Function Image_dept45_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept45_4
    End Function
    Public Function Image_dept47_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept47_3
    End Function
    ''' <summary>
    ''' Departments 49, 50 and 51 keep _4 here. Departments 52 and 53 keep _3, matching the opposite
    ''' split above.
    ''' </summary>
    Public Function Image_dept49_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept49_4
    End Function
    Public Function Image_dept50_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept50_4
    End Function
    Public Function Image_dept51_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept51_4
    End Function
    Public Function Image_dept52_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept52_3
    End Function
    Public Function Image_dept53_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept53_3
    End Function
    ''' <summary>
    ''' Departments 54 and 55 have _4 here, 56 and 57 have _3, and 58, 59 and 60 have _4.
    ''' </summary>
    Public Function Image_dept54_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept54_4
    End Function
    Public Function Image_dept55_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept55_4
    End Function
    Public Function Image_dept56_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept56_3
    End Function
    Public Function Image_dept57_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept57_3
    End Function
    Public Function Image_dept58_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept58_4
    End Function
    Public Function Image_dept59_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept59_4
    End Function
    Public Function Image_dept60_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept60_4
    End Function
    ''' <summary>
    ''' From 61 to 69 only the even departments appear here: 62 with _3, 64 with _4, 66 with _3 and
    ''' 68 with _4. The odd ones are complete in the upper region.
    ''' </summary>
    Public Function Image_dept62_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept62_3
    End Function
    Public Function Image_dept64_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept64_4
    End Function
    Public Function Image_dept66_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept66_3
    End Function
    Public Function Image_dept68_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept68_4
    End Function
    ''' <summary>
    ''' Department 70 has _4 here, and its _3 is in the upper region.
    ''' </summary>
    Public Function Image_dept70_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept70_4
    End Function
    ''' <summary>
    ''' Departments 71 and 72 have _3 here, 73 and 74 have _4, 75 and 76 have _3, 77 and 78 have _4,
    ''' and 79 has _3.
    ''' </summary>
    Public Function Image_dept71_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept71_3
    End Function
    Public Function Image_dept72_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept72_3
    End Function
    Public Function Image_dept73_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept73_4
    End Function
    Public Function Image_dept74_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept74_4
    End Function
    Public Function Image_dept75_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept75_3
    End Function
    Public Function Image_dept76_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept76_3
    End Function
    Public Function Image_dept77_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept77_4
    End Function
    Public Function Image_dept78_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept78_4
    End Function
    Public Function Image_dept79_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept79_3
    End Function
    ''' <summary>
    ''' Departments 81, 83 and 85 appear here, with _3, _4 and _3. The even numbers 80 to 86 are
    ''' skipped, because they are complete above.
    ''' </summary>
    Public Function Image_dept81_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept81_3
    End Function
    Public Function Image_dept83_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept83_4
    End Function
    Public Function Image_dept85_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept85_3
    End Function
    ''' <summary>
    ''' Departments 87 and 88 keep _4 here and _3 in the upper region.
    ''' </summary>
    Public Function Image_dept87_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept87_4
    End Function
    Public Function Image_dept88_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept88_4
    End Function
    ''' <summary>
    ''' Departments 89, 90 and 91 have _3 here, 92 and 93 have _4, and 94 has _3. Each partner is in
    ''' the upper region.
    ''' </summary>
    Public Function Image_dept89_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept89_3
    End Function
    Public Function Image_dept90_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept90_3
    End Function
    Public Function Image_dept91_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept91_3
    End Function
    Public Function Image_dept92_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept92_4
    End Function
    Public Function Image_dept93_4(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept93_4
    End Function
    Public Function Image_dept94_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        Return My.Resources.dept94_3
    End Function
    ''' <summary>
    ''' This closes the second half of the department pairs. A department added to either region
    ''' needs its partner checked in the other, so that both _3 and _4 are still declared once each.
    ''' </summary>
    Public Function Image_dept95_3(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' This returns dept95_3. Together with Image_dept95_4 in the upper region, it forms the
        ' last department pair in the module.
        Return My.Resources.dept95_3
    End Function
#End Region

#Region "Function against risk and danger"
    ''' <summary>
    ''' This keeps the shared (String, String) As Image signature and returns the same picture for
    ''' any pair of codes, as the map and toolbar lookups do.
    ''' </summary>
    Public Function Image_image_btn_risque(ByVal Code_images As String, ByVal Code_images2 As String) As Image
        ' This lookup sits in its own region after the department pictures, but callers reach
        ' every module member by name, so its position in the file has no effect on behaviour.
        Return My.Resources.image_btn_risque
    End Function
#End Region
End Module
