/*
 * Chooses a template per chat item. A MessageModel gets BotTemplate when IsUser is false and
 * UserTemplate otherwise. Other items go to the base selector. Either template is null until it is
 * set.
 */
using System.Windows;
using System.Windows.Controls;
using TalbeVia.ViewModels;

namespace TalbeVia.Helpers;

public class MessageTemplateSelector : DataTemplateSelector
{
    public DataTemplate? UserTemplate { get; set; }
    public DataTemplate? BotTemplate { get; set; }

    public override DataTemplate? SelectTemplate(object item, DependencyObject container)
    {
        if (item is not MessageModel message)
        {
            return base.SelectTemplate(item, container);
        }

        if (!message.IsUser)
        {
            return BotTemplate;
        }
        else
        {
            return UserTemplate;
        }
    }
}
