/*
 * Implementers report whether they hold no content through IsEmpty.
 */
namespace RalsaLin {

	internal interface IIsEmpty {
		bool IsEmpty { get; }
	}

}
