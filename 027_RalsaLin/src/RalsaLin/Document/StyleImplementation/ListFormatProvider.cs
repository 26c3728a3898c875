/*
 * Declares providers for whole list formats and for single list levels. Each provider combines
 * format access, try-resolve lookup and a flyweight item with its factory. A level also hands out
 * its own paragraph and character format providers.
 */
using RalsaLin.Document.Utilities.Flyweight;

namespace RalsaLin.Document.StyleImplementation
{
    internal interface IListLevelFormatProvider : IFormatProvider<ListLevelFormatData>, IResolver<ListLevelFormatData>, IFlyweightProvider<ListLevelFormatData>
    {
        object Key { get; }
        int Level { get; }
        System.Nullable<int> Start { get; set; }
        System.Nullable<int> StartOverride { get; }
        IFormatProvider<ParagraphFormatData> ParagraphFormatProvider { get; }
        IFormatProvider<CharacterFormatData> CharacterFormatProvider { get; }
    }

    internal interface IListFormatProvider : IFormatProvider<ListFormatData>, IResolver<ListFormatData>, IFlyweightProvider<ListFormatData>
    {
        int ListLevelNumber { get; set; }
    }
}
