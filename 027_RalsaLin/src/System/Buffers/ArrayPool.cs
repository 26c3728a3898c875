#if NETFRAMEWORK

using System.Buffers;
using System.Diagnostics.CodeAnalysis;
using System.Reflection;

#pragma warning disable CA1716
#pragma warning disable SA1649 // File name should match first type name

namespace System.Buffers
{
  internal abstract class ArrayPool<T>
  {
    public static ArrayPool<T> Shared
    {
      get
      {
        if (!SystemBuffersImpl.Exists)
        {
          return DefaultImpl.Shared;
        }

        return SystemBuffersImpl.Shared;
      }
    }

    public static ArrayPool<T> Create()
    {
      if (!SystemBuffersImpl.Exists)
      {
        return DefaultImpl.Create();
      }

      return SystemBuffersImpl.Create();
    }

    public static ArrayPool<T> Create(int maxArrayLength, int maxArraysPerBucket)
    {
      if (!SystemBuffersImpl.Exists)
      {
        return DefaultImpl.Create(maxArrayLength, maxArraysPerBucket);
      }

      return SystemBuffersImpl.Create(maxArrayLength, maxArraysPerBucket);
    }

    public abstract T[] Rent(int minimumLength);

    public abstract void Return(T[] array, bool clearArray = false);

    private sealed class DefaultImpl : ArrayPool<T>
    {
      public static readonly DefaultImpl Shared = new DefaultImpl();

      public static ArrayPool<T> Create() => new DefaultImpl();

      public static ArrayPool<T> Create(int maxArrayLength, int maxArraysPerBucket) => new DefaultImpl();

      private DefaultImpl()
      {
      }

      public override T[] Rent(int minimumLength) => new T[minimumLength];

      public override void Return(T[] array, bool clearArray = false)
      {
      }
    }

    private sealed class SystemBuffersImpl : ArrayPool<T>
    {
      public static readonly SystemBuffersImpl Shared = ArrayPoolType.Instance != null ? new SystemBuffersImpl(ArrayPoolType.Instance.Shared) : null;

      private readonly object arrayPool;

      public static bool Exists => ArrayPoolType.Instance != null;

      public static ArrayPool<T> Create() => new SystemBuffersImpl(ArrayPoolType.Instance.Create());

      public static ArrayPool<T> Create(int maxArrayLength, int maxArraysPerBucket) => new SystemBuffersImpl(ArrayPoolType.Instance.Create(maxArrayLength, maxArraysPerBucket));

      private SystemBuffersImpl(object arrayPool) => this.arrayPool = arrayPool;

      public override T[] Rent(int minimumLength) => ArrayPoolType.Instance.Rent(arrayPool, minimumLength);

      public override void Return(T[] array, bool clearArray = false) => ArrayPoolType.Instance.Return(arrayPool, array, clearArray);

      private abstract class ArrayPoolType
      {
        public static readonly ArrayPoolType Instance = CreateInstance();

        public abstract object Shared { get; }

        public abstract object Create();

        public abstract object Create(int maxArrayLength, int maxArraysPerBucket);

        public abstract T[] Rent(object arrayPool, int minimumLength);

        public abstract void Return(object arrayPool, T[] array, bool clearArray);

        [SuppressMessage("Design", "CA1031", Justification = "Ignoring errors intentionally.")]
        private static ArrayPoolType CreateInstance()
        {
          try
          {
            var systemBuffersAssembly = Assembly.Load("System.Buffers");
            if (systemBuffersAssembly != null &&
              systemBuffersAssembly.FullName.StartsWith("System.Buffers, Version=", StringComparison.Ordinal) &&
              systemBuffersAssembly.FullName.EndsWith(", Culture=neutral, PublicKeyToken=cc7b13ffcd2ddd51", StringComparison.Ordinal))
            {
              var arrayPoolType = systemBuffersAssembly.GetType("System.Buffers.ArrayPool`1");
              if (arrayPoolType != null && arrayPoolType.IsPublic && arrayPoolType.IsGenericTypeDefinition)
              {
                // Not using "?.":
                var arrayPoolTypeImplType = typeof(ArrayPoolTypeImpl<>);
                arrayPoolTypeImplType = arrayPoolTypeImplType.MakeGenericType(typeof(T), arrayPoolType.MakeGenericType(typeof(T)));
                return (ArrayPoolType)Activator.CreateInstance(arrayPoolTypeImplType);
              }
            }

            return null;
          }
          catch
          {
            return null;
          }
        }

        private sealed class ArrayPoolTypeImpl<TArrayPool> : ArrayPoolType
        {
          private readonly global::System.Func<TArrayPool> sharedFunc;
          private readonly global::System.Func<TArrayPool> createFunc;
          private readonly global::System.Func<int, int, TArrayPool> createFunc2;
          private readonly global::System.Func<TArrayPool, int, T[]> rentFunc;
          private readonly global::System.Action<TArrayPool, T[], bool> returnAction;

          public ArrayPoolTypeImpl()
          {
            var arrayPoolType = typeof(TArrayPool);

            var sharedMethod = arrayPoolType.GetProperty("Shared", BindingFlags.Public | BindingFlags.Static, null, typeof(TArrayPool), Type.EmptyTypes, null).GetGetMethod();
            this.sharedFunc = (global::System.Func<TArrayPool>)Delegate.CreateDelegate(typeof(global::System.Func<TArrayPool>), sharedMethod);

            var createMethod = arrayPoolType.GetMethod("Create", BindingFlags.Public | BindingFlags.Static, null, CallingConventions.Standard, Type.EmptyTypes, null);
            this.createFunc = (global::System.Func<TArrayPool>)Delegate.CreateDelegate(typeof(global::System.Func<TArrayPool>), createMethod);

            var createMethod2 = arrayPoolType.GetMethod("Create", BindingFlags.Public | BindingFlags.Static, null, CallingConventions.Standard, new Type[] { typeof(int), typeof(int) }, null);
            this.createFunc2 = (global::System.Func<int, int, TArrayPool>)Delegate.CreateDelegate(typeof(global::System.Func<int, int, TArrayPool>), createMethod2);

            var rentMethod = arrayPoolType.GetMethod("Rent", BindingFlags.Public | BindingFlags.Instance, null, CallingConventions.HasThis, new Type[] { typeof(int) }, null);
            this.rentFunc = (global::System.Func<TArrayPool, int, T[]>)Delegate.CreateDelegate(typeof(global::System.Func<TArrayPool, int, T[]>), rentMethod);

            var returnMethod = arrayPoolType.GetMethod("Return", BindingFlags.Public | BindingFlags.Instance, null, CallingConventions.HasThis, new Type[] { typeof(T[]), typeof(bool) }, null);
            this.returnAction = (global::System.Action<TArrayPool, T[], bool>)Delegate.CreateDelegate(typeof(global::System.Action<TArrayPool, T[], bool>), returnMethod);
          }

          public override object Shared => this.sharedFunc();

          public override object Create() => this.createFunc();

          public override object Create(int maxArrayLength, int maxArraysPerBucket) => this.createFunc2(maxArrayLength, maxArraysPerBucket);

          public override T[] Rent(object arrayPool, int minimumLength) => this.rentFunc((TArrayPool)arrayPool, minimumLength);

          public override void Return(object arrayPool, T[] array, bool clearArray) => this.returnAction((TArrayPool)arrayPool, array, clearArray);
        }
      }
    }
  }
}

#endif

namespace RalsaLin
{
  internal sealed class ArrayPoolNewArray<T> : ArrayPool<T>
  {
    private readonly ArrayPool<T> arrayPool;

    public static readonly ArrayPool<T> Instance = new ArrayPoolNewArray<T>();

    public ArrayPoolNewArray(ArrayPool<T> arrayPool = null) => this.arrayPool = arrayPool;

    public override T[] Rent(int minimumLength) => arrayPool?.Rent(minimumLength) ?? new T[minimumLength];

    public override void Return(T[] array, bool clearArray = false)
    {
    }
  }
}
