namespace Torlavo.FONCTION_COMMUNES
{
}
