/*
 * Draws small PNG images and icons from embedded picture resources for BASOL and BASIAS site
 * counts and for ICPE categories. The picto helpers crop the top-left corner of a resource onto a
 * white bitmap and return it. The two synthesis methods call them, lay the icons out left to right
 * with red counts beside them, and save the result to a given path. All drawing goes through the
 * static Afficher_g field, created by Graphics_FromImage and disposed before each method returns,
 * so calls must not overlap. Every public static method ends with a 1.3 or 2 second wait that
 * still handles window messages.
 */
using System;
using System.Windows.Forms;

using System.Drawing;
using System.Drawing.Imaging;

using System.Runtime.CompilerServices;

namespace Torlavo.Fonction_Communes
{
  public class C_ERNT_Fn
  {
    [MethodImpl(MethodImplOptions.NoInlining)] public C_ERNT_Fn()
    {
    }

    /// <summary>
    /// Writes a PNG to chemin that shows one picture in a square centred on a 398 by 141 canvas.
    /// Outside the square the canvas stays transparent, as a new Bitmap starts.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)] public static void Creer_Image(string _type_rique, string Repere, string chemin)
    {
      Size __actual_size = new Size(398, 141);
      // The square is (int)(398 × 0.30) = 119 pixels on each side, since both sides are taken from
      // the width.
      Size _new_size = new Size((int)(__actual_size.Width *  0.30), (int)(__actual_size.Width * 0.30));

      // Centres the square using integer halves: X = 199 − 59 = 140 and Y = 70 − 59 = 11, so the
      // square spans x 140 to 258 and y 11 to 129.
      int __X = (int)(__actual_size.Width  / 2 - _new_size.Width  / 2);
      int __Y = (int)(__actual_size.Height / 2 - _new_size.Height / 2);

      Image _pict;
      switch (_type_rique)
        {
          case "BASAS":
            _pict = Properties.Resources.Basias;
            break;
          case "BASOL":
            _pict = Properties.Resources.Basol;
            break;
          // 'BASOL' is the only value that selects Basol; 'BASAS' and any other string, null
          // included, fall back to Basias.
          default:
            _pict = Properties.Resources.Basias;
            break;
        }

      Rectangle Rectangle_Source = new Rectangle(__X, __Y, _new_size.Width, _new_size.Height);

      Bitmap _maBitmap = new Bitmap(__actual_size.Width, __actual_size.Height);

      // Clipping to the square keeps both the white fill and the picture inside it.
      Afficher_g           = Graphics_FromImage(_maBitmap);
      Afficher_g.Clip      = new Region(Rectangle_Source);

      Afficher_g.FillRectangle(Brushes.White, Rectangle_Source);
      // The source region is the same size as the square, so the resource is cropped to its
      // top-left 119 by 119 pixels rather than shrunk.
      Afficher_g.DrawImage(_pict, Rectangle_Source, 0 , 0  ,_new_size.Width ,_new_size.Height , GraphicsUnit.Pixel);

      Afficher_g.Clip.Dispose();
      Afficher_g.Dispose();

      // Saved as PNG whatever extension chemin carries, because the format is passed explicitly.
      _maBitmap.Save(chemin, ImageFormat.Png);

      _maBitmap.Dispose();
      // Each save in this class is followed by a forced collection and a two-second wait, during
      // which Patienter_x_secondes keeps processing window messages.
      GC.Collect();

      Patienter_x_secondes(2000);
    }

    /// <summary>
    /// Shared by all drawing methods: each one assigns a new Graphics here, draws, and disposes it.
    /// The picto helpers also use this field, which is why the synthesis methods call them before
    /// taking the field for their own bitmap. Calling a helper in the middle of a drawing would
    /// replace the caller's Graphics and dispose it.
    /// </summary>
    static Graphics Afficher_g                 = null;
    static Graphics temp__m_BufferGraphics     = null;
    
    /// <summary>
    /// Writes a 105 by 35 PNG, three 35-pixel slots wide, with a BASOL icon and count followed by a
    /// BASIAS icon and count. Each part is drawn only when its count is above zero, and a count of
    /// zero or less leaves that part white.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)] public static void Creer_Image_Synthese_ERPS(int _nb_sites_BASOL , int _nb_sites_BASAS , int _nb_sites_total, string chemin)
    {
      Size _new_size_mini;
      Size _new_size_maxi;

      _new_size_mini = new Size(18, 21);
      _new_size_maxi = new Size(35, 35);

      int X_acc = 0;

      // Fetched before Afficher_g is assigned below, because each helper sets and disposes that
      // shared field itself. These two calls alone add four seconds of waiting.
      Image _pict_BASOL   = Image_ERPS_pictoBasol();
      Image _pict_BASIAS  = Image_ERPS_pictoBasias();

      Bitmap _maBitmap = new Bitmap(_new_size_maxi.Width * 3, _new_size_maxi.Height);

      Afficher_g           = Graphics_FromImage(_maBitmap);
      Afficher_g.Clear(Color.White);

      Brush temp__Brush;

      // The BASOL icon goes in (0, 0, 35, 35) and its count at the fixed point (35, 11). The
      // cursor then moves to 38, and the BASIAS icon size shrinks from 18 by 21 to 15 by 15.
      if (_nb_sites_BASOL > 0)
      {
        Rectangle Rectangle_Basol = new Rectangle(X_acc, 0, _new_size_maxi.Width, _new_size_maxi.Height);

        Afficher_g.Clip      = new Region(Rectangle_Basol);
        Afficher_g.DrawImage(_pict_BASOL , Rectangle_Basol , 0 , 0  , _new_size_maxi.Width , _new_size_maxi.Height, GraphicsUnit.Pixel);
        Afficher_g.Clip.Dispose();

        X_acc = X_acc + 38;

        temp__Brush = new SolidBrush(Color.Red);
        Afficher_g.DrawString(_nb_sites_BASOL.ToString() , new Font("Microsoft Sans Serif", 16 , FontStyle.Bold), temp__Brush , 35 , 11);
        temp__Brush.Dispose();

        _new_size_mini = new Size(15, 15);
        _new_size_maxi = new Size(30, 30);
      }

      // For example, BASOL 2 and BASAS 5 put the BASIAS icon at x 38, sized 15 by 15, while BASOL
      // 0 and BASAS 5 put it at x 0, sized 18 by 21. In both cases the count is drawn at x 65.
      if (_nb_sites_BASAS > 0)
      {
        Rectangle Rectangle_Basias = new Rectangle(X_acc, 0, _new_size_mini.Width, _new_size_mini.Height);

        Afficher_g.Clip      = new Region(Rectangle_Basias);
        Afficher_g.DrawImage(_pict_BASIAS , Rectangle_Basias , 0 , 0 , _new_size_mini.Width , _new_size_mini.Height, GraphicsUnit.Pixel);
        Afficher_g.Clip.Dispose();

        X_acc = X_acc + 34;

        temp__Brush = new SolidBrush(Color.Red);
        Afficher_g.DrawString(_nb_sites_BASAS.ToString() , new Font("Microsoft Sans Serif", 16 , FontStyle.Bold), temp__Brush , 65 , 11);
        temp__Brush.Dispose();
      }
      
      Afficher_g.Clip.Dispose();
      Afficher_g.Dispose();

      _maBitmap.Save(chemin, ImageFormat.Png);

      _maBitmap.Dispose();
      GC.Collect();

      Patienter_x_secondes(2000);
    }

    /// <summary>
    /// Uses the same layout as Creer_Image_Synthese_ERPS, but splits the BASIAS counts into active,
    /// finished and unknown, each with its own icon. The canvas is 40 + 3 × 48 = 184 by 35 pixels:
    /// one 40-pixel slot for BASOL and three 48-pixel slots.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)] public static void Creer_Image_Synthese_ERPS_V2(int _nb_sites_BASOL , int _nb_sites_BASAS_Actif , int _nb_sites_BASAS_Termine, int _nb_sites_BASAS_Inconues, int _nb_sites_total, string chemin)
    {
      // The cursor advances by the slot widths X_BASOL_Largeur and X_BASIAS_Largeur.
      // X_BASIAS_calcul is subtracted from the advanced cursor, which places each BASIAS count 48
      // − 35 = 13 pixels into its slot.
      const int X_BASOL_Largeur = 40;
      const int X_BASIAS_Largeur = 48;
      const int X_BASIAS_calcul = 35;

      Size _new_size_mini;
      Size _new_size_maxi;

      _new_size_mini = new Size(18, 21);
      _new_size_maxi = new Size(35, 35);

      int X_acc = 0;
      // Four helper calls run before Afficher_g is assigned, so eight seconds of waiting pass
      // before drawing starts.
      Image _pict_BASOL                 = Image_ERPS_pictoBasol();
      Image _pict_BASIAS_Actif          = Image_ERPS_pictoBasias();
      Image _pict_BASIAS_Termine        = Image_ERPS_pictoBasiasTermine();
      Image _pict_BASIAS_Inconnu        = Image_ERPS_pictoBasiasInconnu();

      Bitmap _maBitmap = new Bitmap(X_BASOL_Largeur + 3 * X_BASIAS_Largeur, _new_size_maxi.Height);

      Afficher_g      = Graphics_FromImage(_maBitmap);
      Afficher_g.Clear(Color.White);

      Brush temp__Brush;

      // The BASOL count is drawn at x 20, over the 35-pixel icon. The BASIAS icons that follow
      // shrink to 15 by 15 only when BASOL is drawn; otherwise they keep 18 by 21.
      if (_nb_sites_BASOL > 0)
      {
        Rectangle Rectangle_Basol = new Rectangle(X_acc, 0, _new_size_maxi.Width, _new_size_maxi.Height);

        Afficher_g.Clip      = new Region(Rectangle_Basol);
        Afficher_g.DrawImage(_pict_BASOL , Rectangle_Basol , 0 , 0  ,_new_size_maxi.Width ,_new_size_maxi.Height , GraphicsUnit.Pixel);
        Afficher_g.Clip.Dispose();

        X_acc = X_acc + X_BASOL_Largeur;

        temp__Brush = new SolidBrush(Color.Red);
        Afficher_g.DrawString(_nb_sites_BASOL.ToString() , new Font("Microsoft Sans Serif", 16 , FontStyle.Bold), temp__Brush , 20 , 11);
        temp__Brush.Dispose();

        _new_size_mini = new Size(15 , 15);
        _new_size_maxi = new Size(30 , 30);
      }

      // Slots are packed, so a zero count leaves no gap. With BASOL and all three BASIAS counts
      // above zero, the icons start at 40, 88 and 136 and the counts at 53, 101 and 149. With only
      // Termine above zero, its icon is at 0 and its count at 48 − 35 = 13.
      if (_nb_sites_BASAS_Actif > 0)
      {
        Rectangle Rectangle_Basias = new Rectangle(X_acc, 0, _new_size_mini.Width, _new_size_mini.Height);

        Afficher_g.Clip      = new Region(Rectangle_Basias);
        Afficher_g.DrawImage(_pict_BASIAS_Actif , Rectangle_Basias , 0 , 0 , _new_size_mini.Width , _new_size_mini.Height, GraphicsUnit.Pixel);
        Afficher_g.Clip.Dispose();

        X_acc = X_acc + X_BASIAS_Largeur;

        temp__Brush = new SolidBrush(Color.Red);
        Afficher_g.DrawString(_nb_sites_BASAS_Actif.ToString() , new Font("Microsoft Sans Serif", 16 , FontStyle.Bold), temp__Brush , X_acc - X_BASIAS_calcul , 11);
        temp__Brush.Dispose();
      }

      if (_nb_sites_BASAS_Termine > 0)
      {
        Rectangle Rectangle_Basias = new Rectangle(X_acc, 0, _new_size_mini.Width, _new_size_mini.Height);

        Afficher_g.Clip      = new Region(Rectangle_Basias);
        Afficher_g.DrawImage(_pict_BASIAS_Termine , Rectangle_Basias , 0 , 0  ,_new_size_mini.Width ,_new_size_mini.Height , GraphicsUnit.Pixel);
        Afficher_g.Clip.Dispose();

        X_acc = X_acc + X_BASIAS_Largeur;

        temp__Brush = new SolidBrush(Color.Red);
        Afficher_g.DrawString(_nb_sites_BASAS_Termine.ToString() , new Font("Microsoft Sans Serif", 16 , FontStyle.Bold), temp__Brush , X_acc - X_BASIAS_calcul , 11);
        temp__Brush.Dispose();
      }

      if (_nb_sites_BASAS_Inconues > 0)
      {
        Rectangle Rectangle_Basias = new Rectangle(X_acc, 0, _new_size_mini.Width, _new_size_mini.Height);

        Afficher_g.Clip      = new Region(Rectangle_Basias);
        Afficher_g.DrawImage(_pict_BASIAS_Inconnu , Rectangle_Basias , 0 , 0 , _new_size_mini.Width , _new_size_mini.Height, GraphicsUnit.Pixel);
        Afficher_g.Clip.Dispose();

        X_acc = X_acc + X_BASIAS_Largeur;

        temp__Brush = new SolidBrush(Color.Red);
        Afficher_g.DrawString(_nb_sites_BASAS_Inconues.ToString() , new Font("Microsoft Sans Serif", 16 , FontStyle.Bold), temp__Brush , X_acc - X_BASIAS_calcul , 11);
        temp__Brush.Dispose();
      }

      Afficher_g.Clip.Dispose();
      Afficher_g.Dispose();
      _maBitmap.Save(chemin, ImageFormat.Png);

      _maBitmap.Dispose();
      GC.Collect();

      Patienter_x_secondes(2000);
    }

    /// <summary>
    /// Returns a new 39 by 14 bitmap, (int)(398 × 0.10) by (int)(141 × 0.10), holding the top-left
    /// 39 by 14 pixels of the Basias resource on white. The returned bitmap is not disposed here,
    /// so the caller owns it.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)] public static Image Image_ERPS_pictoBasias()
    {
      Size __actual_size = new Size(398, 141);
      Size _new_size     = new Size((int)(__actual_size.Width * 0.10), (int)(__actual_size.Height * 0.10));
      // The picture starts at x 1 while the white fill starts at x 0, so column 0 stays white and
      // the picture's last column falls outside the clip.
      Rectangle Rectangle_Target = new Rectangle(1 , 0 , _new_size.Width , _new_size.Height);

      Bitmap _maBitmap = new Bitmap(_new_size.Width , _new_size.Height);

      Afficher_g     = Graphics_FromImage(_maBitmap);
      Afficher_g.PageUnit = GraphicsUnit.Pixel;

      Rectangle Rectangle_Source = new Rectangle(0, 0, _new_size.Width, _new_size.Height);

      Image _pict = Properties.Resources.Basias;

      Afficher_g.Clip = new Region(Rectangle_Source);
      Afficher_g.FillRectangle(Brushes.White, Rectangle_Source);
      Afficher_g.DrawImage(_pict, Rectangle_Target, 0 , 0 , _new_size.Width , _new_size.Height, GraphicsUnit.Pixel);

      Afficher_g.Clip.Dispose();
      Afficher_g.Dispose();

      Image temp__pict = _maBitmap;

      Patienter_x_secondes(2000);

      return temp__pict;
    }

    /// <summary>
    /// Same as Image_ERPS_pictoBasias, but cropped from the Basias_Inconnu resource.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)] public static Image Image_ERPS_pictoBasiasInconnu()
    {
      Size __actual_size = new Size(398, 141);
      Size _new_size     = new Size((int)(__actual_size.Width * 0.10), (int)(__actual_size.Height * 0.10));
      Rectangle Rectangle_Target = new Rectangle(1 , 0 , _new_size.Width , _new_size.Height);

      Bitmap _maBitmap = new Bitmap(_new_size.Width , _new_size.Height);

      Afficher_g     = Graphics_FromImage(_maBitmap);
      Afficher_g.PageUnit = GraphicsUnit.Pixel;

      Rectangle Rectangle_Source = new Rectangle(0, 0, _new_size.Width, _new_size.Height);

      Image _pict = Properties.Resources.Basias_Inconnu;

      Afficher_g.Clip = new Region(Rectangle_Source);
      Afficher_g.FillRectangle(Brushes.White, Rectangle_Source);
      Afficher_g.DrawImage(_pict, Rectangle_Target, 0 , 0 , _new_size.Width , _new_size.Height, GraphicsUnit.Pixel);

      Afficher_g.Clip.Dispose();
      Afficher_g.Dispose();

      Image temp__pict = _maBitmap;

      Patienter_x_secondes(2000);

      return temp__pict;
    }

    /// <summary>
    /// Same as Image_ERPS_pictoBasias, but cropped from the Basias_Termine resource.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)] public static Image Image_ERPS_pictoBasiasTermine()
    {
      Size __actual_size = new Size(398, 141);
      Size _new_size     = new Size((int)(__actual_size.Width * 0.10), (int)(__actual_size.Height * 0.10));
      Rectangle Rectangle_Target = new Rectangle(1 , 0 , _new_size.Width , _new_size.Height);

      Bitmap _maBitmap = new Bitmap(_new_size.Width , _new_size.Height);

      Afficher_g     = Graphics_FromImage(_maBitmap);
      Afficher_g.PageUnit = GraphicsUnit.Pixel;

      Rectangle Rectangle_Source = new Rectangle(0, 0, _new_size.Width, _new_size.Height);

      Image _pict = Properties.Resources.Basias_Termine;

      Afficher_g.Clip = new Region(Rectangle_Source);
      Afficher_g.FillRectangle(Brushes.White, Rectangle_Source);
      Afficher_g.DrawImage(_pict, Rectangle_Target, 0 , 0 , _new_size.Width , _new_size.Height, GraphicsUnit.Pixel);

      Afficher_g.Clip.Dispose();
      Afficher_g.Dispose();

      Image temp__pict = _maBitmap;

      Patienter_x_secondes(2000);

      return temp__pict;
    }

    /// <summary>
    /// Same as Image_ERPS_pictoBasias, but cropped from the Basol resource; the caller owns the
    /// result.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)] public static Image Image_ERPS_pictoBasol()
    {
      Size __actual_size = new Size(398, 141);
      Size _new_size     = new Size((int)(__actual_size.Width * 0.10), (int)(__actual_size.Height * 0.10));
      Rectangle Rectangle_Target = new Rectangle(1 , 0 , _new_size.Width , _new_size.Height);

      Bitmap _maBitmap = new Bitmap(_new_size.Width , _new_size.Height);

      Afficher_g     = Graphics_FromImage(_maBitmap);
      Afficher_g.PageUnit = GraphicsUnit.Pixel;

      Rectangle Rectangle_Source = new Rectangle(0, 0, _new_size.Width, _new_size.Height);

      Image _pict = Properties.Resources.Basol;

      Afficher_g.Clip = new Region(Rectangle_Source);
      Afficher_g.FillRectangle(Brushes.White, Rectangle_Source);
      Afficher_g.DrawImage(_pict, Rectangle_Target, 0 , 0 , _new_size.Width , _new_size.Height, GraphicsUnit.Pixel);

      Afficher_g.Clip.Dispose();
      Afficher_g.Dispose();

      Image temp__pict = _maBitmap;

      Patienter_x_secondes(2000);

      return temp__pict;
    }

    /// <summary>
    /// Returns a full-size copy of the resource as a new Bitmap owned by the caller. The wait here
    /// is 1.3 seconds rather than 2.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)] public static Image Image_ICPE_Bovin()
    {
      Image temp__pict = new Bitmap(Properties.Resources.icone_icpe_etab_Bovin);
      Patienter_x_secondes(1300);
      return temp__pict;
    }

    /// <summary>
    /// Same as Image_ICPE_Bovin for the quarry icon resource.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)] public static Image Image_ICPE_Carriere()
    {
      Image temp__pict = new Bitmap(Properties.Resources.icone_icpe_etab_carriere);
      Patienter_x_secondes(1300);
      return temp__pict;
    }

    [MethodImpl(MethodImplOptions.NoInlining)] public static Image Image_ICPE_NonSEVESO()
    {
      Image temp__pict = new Bitmap(Properties.Resources.icone_icpe_etab_NonSEVESO);
      Patienter_x_secondes(1300);
      return temp__pict;
    }

    [MethodImpl(MethodImplOptions.NoInlining)] public static Image Image_ICPE_Porc()
    {
      Image temp__pict = new Bitmap(Properties.Resources.icone_icpe_etab_Porc);
      Patienter_x_secondes(1300);
      return temp__pict;
    }

    /// <summary>
    /// Same as Image_ICPE_Bovin for the SEVESO icon resource.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)] public static Image Image_ICPE_SEVESO()
    {
      Image temp__pict = new Bitmap(Properties.Resources.icone_icpe_etab_SEVESO);
      Patienter_x_secondes(1300);
      return temp__pict;
    }

    [MethodImpl(MethodImplOptions.NoInlining)] public static Image Image_ICPE_Volaille()
    {
      Image temp__pict = new Bitmap(Properties.Resources.icone_icpe_etab_Volaille);
      Patienter_x_secondes(1300);
      return temp__pict;
    }

    /// <summary>
    /// Creates a Graphics on the image and first draws the image onto itself at full size,
    /// unscaled. The caller owns and disposes the returned Graphics, which every caller here does
    /// through Afficher_g.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)] static Graphics Graphics_FromImage(System.Drawing.Image ___m_BufferBitmap)
    {
      Graphics temp__graphics = Graphics.FromImage(___m_BufferBitmap);
      Rectangle Rectangle_Area = Rectangle.FromLTRB(0 , 0 , ___m_BufferBitmap.Width , ___m_BufferBitmap.Height);
      temp__graphics.DrawImageUnscaledAndClipped(___m_BufferBitmap, Rectangle_Area);
      return temp__graphics;
    }

    /// <summary>
    /// Waits for value milliseconds, since Environment.TickCount counts milliseconds, so 2000 waits
    /// about two seconds. Each pass through the loop calls Application.DoEvents, so queued window
    /// messages, user input included, are handled during the wait.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)] static void Patienter_x_secondes(int value)
    {
      int startTick = Environment.TickCount;
      int deadline = startTick + value;
      while (Environment.TickCount < deadline)
      { System.Windows.Forms.Application.DoEvents();  }
    }

  }
}
