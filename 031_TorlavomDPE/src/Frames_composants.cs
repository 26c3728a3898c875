using System.Windows.Forms;

namespace Torlavo.mDPE
{
    // The component screens (windows, doors, walls, ceilings, floors, heating, hot water) and the
    // two panels that FrameDPE keeps fields for. No code of the part opens them: each is an empty
    // window or panel.

    internal class Frame01Fenetre : Form { }

    internal class Frame02Porte : Form { }

    internal class Frame03Mur : Form { }

    internal class Frame05Plafond : Form { }

    internal class Frame06Plancher : Form { }

    internal class Frame07Chauffage : Form { }

    internal class Frame08Ecs : Form { }

    internal class Ctrl_Panel_acreditation : UserControl { }

    internal class Ctrl_Panel_methode : UserControl { }
}
