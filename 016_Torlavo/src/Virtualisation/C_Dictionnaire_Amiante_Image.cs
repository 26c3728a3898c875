/*
 * Groups three long identifiers for one entry; as written, the constructors ignore their
 * arguments, and each property reads 0 and discards whatever is assigned.
 */
namespace Torlavo.Virtualisation
{
    public class C_Dictionnaire_Amiante_Image
    {
#region "Attributs"
private long _ID;
private long _refphoto;
private long _refpartie;
#endregion
#region "Constructeur"
public C_Dictionnaire_Amiante_Image()
{
}
public C_Dictionnaire_Amiante_Image(long __Id, long __refphoto, long __refpartie)
{
}
#endregion
#region "Propriétés"
public long ID
{
get
{
return default;}
set
{
}
}
public long refphoto
{
get
{
return default;}
set
{
}
}
public long refpartie
{
get
{
return default;}
set
{
}
}
#endregion
        // Fin de la class
    }
}
