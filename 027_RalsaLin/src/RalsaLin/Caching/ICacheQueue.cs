/*
 * Accepts field providers of freezable values through its Enqueue method.
 */
namespace RalsaLin.Caching {
	internal interface ICacheQueue<TValue> where TValue : IFreezable {
		void Enqueue(IFieldProvider<TValue> provider);
	}
}
