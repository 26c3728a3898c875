using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;

namespace RalsaLin
{
	/// <summary>
	/// Provides convenience methods for working with <see cref="Type"/>.
	/// </summary>
	internal static class ReflectionHelper
	{
		/// <summary>
		/// Creates delegate representing method of the type <typeparamref name="TDelegate"/>
		/// bound to the specified target member on the specified type.
		/// </summary>
		/// <typeparam name="TDelegate">The type of the delegate to create.</typeparam>
		/// <param name="declaringType">The type on which the method is implemented.</param>
		/// <param name="methodName">The name of the method to bind to.</param>
		/// <param name="isStatic"><c>true</c> if the method is static; otherwise, <c>false</c>.</param>
		/// <returns>The delegate for calling the method or <c>null</c> if no matching method was found.</returns>
		public static TDelegate CreateMethodDelegate<TDelegate>(this Type declaringType, string methodName, bool isStatic)
		{
			Type delegateType = typeof(TDelegate);
			// parameter types of an instance method don't include first argument of 'this' object reference
			Type[] paramTypes = delegateType.GetMethod("Invoke").GetParameters().Skip(isStatic ? 0 : 1).Select(pi => pi.ParameterType).ToArray();
			// Only public methods match, and overloads are chosen by exact parameter types; a
			// return type mismatch makes CreateDelegate throw instead of returning null.
			MethodInfo methodInfo = declaringType.GetMethod(methodName, paramTypes);
			return methodInfo != null ? (TDelegate)(object)Delegate.CreateDelegate(delegateType, methodInfo) : default;
		}

		/// <summary>
		/// Creates delegate representing the 'get' accessor of the property of specified name on the specified type.
		/// </summary>
		/// <typeparam name="TType">The type on which the property is implemented.</typeparam>
		/// <typeparam name="TValue">The property type.</typeparam>
		/// <param name="propertyName">The name of the property to bind to.</param>
		/// <returns>The delegate for calling the 'get' accessor of the specified property.</returns>
		public static Func<TType, TValue> CreatePropertyGetDelegate<TType, TValue>(string propertyName)
		{
			// Throws NullReferenceException when the property is missing or has no public getter;
			// the property type must match TValue exactly.
			return (Func<TType, TValue>)Delegate.CreateDelegate(typeof(Func<TType, TValue>), typeof(TType).GetProperty(propertyName).GetGetMethod());
		}

		/// <summary>
		/// Creates delegate representing the 'set' accessor of the property of specified name on the specified type.
		/// </summary>
		/// <typeparam name="TType">The type on which the property is implemented.</typeparam>
		/// <typeparam name="TValue">The property type.</typeparam>
		/// <param name="propertyName">The name of the property to bind to.</param>
		/// <returns>The delegate for calling the 'set' accessor of the specified property.</returns>
		public static Action<TType, TValue> CreatePropertySetDelegate<TType, TValue>(string propertyName)
		{
			// Throws NullReferenceException when the property is missing or has no public setter.
			return (Action<TType, TValue>) Delegate.CreateDelegate(typeof(Action<TType, TValue>), typeof(TType).GetProperty(propertyName).GetSetMethod());
		}

		/// <summary>
		/// Gets static enum fields on the specified enum type.
		/// </summary>
		/// <param name="enumType">The enum type that should support enum fields.</param>
		/// <returns>Enum fields for the specified enum type.</returns>
		public static IEnumerable<FieldInfo> GetEnumFields(this Type enumType)
		{
			// Filtering on the field type keeps only the enum constants, for example excluding any
			// other public static fields.
			return enumType.GetFields(BindingFlags.Public | BindingFlags.Static).Where(fi => fi.FieldType == enumType);
		}

		/// <summary>
		/// Retrieves a custom attribute of a specified type that is applied to a specified member.
		/// </summary>
		/// <typeparam name="TAttribute">The type of attribute to search for.</typeparam>
		/// <param name="member">The member to inspect.</param>
		/// <returns>Returns the custom attribute if found; otherwise, <c>null</c>.</returns>
		public static TAttribute GetAttribute<TAttribute>(this MemberInfo member)
			where TAttribute : Attribute
		{
			return (TAttribute)member.GetCustomAttribute(typeof(TAttribute));
		}

		/// <summary>
		/// Retrieves a collection of custom attributes of a specified type that are applied to a specified member.
		/// </summary>
		/// <typeparam name="TAttribute">The type of attribute to search for.</typeparam>
		/// <param name="member">The member to inspect.</param>
		/// <returns>A collection that contains the custom attributes of the specified type.</returns>
		public static IEnumerable<TAttribute> GetAttributes<TAttribute>(this MemberInfo member)
			where TAttribute : Attribute
		{
			// The cast works because GetCustomAttributes for a given attribute type returns an
			// array of that type.
			return (IEnumerable<TAttribute>)member.GetCustomAttributes(typeof(TAttribute));
		}

		/// <summary>
		/// Gets a representation of the value of the specified constant field on the specified enum type.
		/// </summary>
		/// <param name="enumType">The enum type that supports the specified constant field.</param>
		/// <param name="valueName">The name of the constant field to get.</param>
		/// <returns>A boxed enum value which represents the specified constant field.</returns>
		public static object GetEnumValue(this Type enumType, string valueName)
		{
			// Throws NullReferenceException when no public field has that name.
			return enumType.GetField(valueName).GetValue(null);
		}

		#region Private methods

		/// <summary>
		/// Gets a representation of the value of the specified constant field on specified enum type.
		/// </summary>
		/// <typeparam name="TEnum">The enum type that supports the specified constant field.</typeparam>
		/// <param name="valueName">The name of the constant field to get.</param>
		/// <returns>An enum value which represents the specified constant field.</returns>
		public static TEnum GetEnumValue<TEnum>(string valueName)
		{
			return (TEnum)GetEnumValue(typeof(TEnum), valueName);
		}

		/// <summary>
		/// Creates an instance of the class which represents the specified base type, optionally passing the specified type arguments.
		/// </summary>
		/// <typeparam name="TBaseType">The type on which the type of the instance should be based.</typeparam>
		/// <param name="type">The type to specialize with the given type parameters.</param>
		/// <param name="typeArguments">The type arguments to replace the defining type's class type parameters.</param>
		/// <returns>An object which represents the create instance.</returns>
		/// <remarks>The parameterless constructor of the type represented by the <paramref name="type"/> type is invoked.</remarks>
		public static TBaseType CreateInstance<TBaseType>(this Type type, params Type[] typeArguments)
		{
			if (typeArguments != null && typeArguments.Length != 0)
			{
				// Applies only to open generic type definitions; MakeGenericType throws for a
				// non-generic type or for the wrong number of arguments.
				type = type.MakeGenericType(typeArguments);
			}

			// Requires a public parameterless constructor and throws if the instance is not a
			// TBaseType.
			return (TBaseType)Activator.CreateInstance(type);
		}

		/// <summary>
		/// Retrieves the <see cref="Type"/> object with the specified name.
		/// </summary>
		/// <param name="typeName">The fully-qualified <see cref="Type.FullName"/> of the <see cref="Type"/> to get.</param>
		/// <param name="message">The additional message to be displayed in case of <see cref="PlatformNotSupportedException"/>.</param>
		/// <returns>An object that represents the requested <see cref="Type"/>.</returns>
		/// <exception cref="PlatformNotSupportedException">The type is not supported on the current platform.</exception>
		public static Type GetPlatformType(string typeName, string message = null)
		{
			// Type.GetType returns null when the name cannot be resolved, so an assembly-qualified
			// name is needed for types outside this assembly and mscorlib.
			Type type = Type.GetType(typeName);
			VerifyPlatformMember(typeName, type, message);
			return type;
		}

		/// <summary>
		/// Verifies that the specified member is not <c>null</c>, and if it is null it throws <see cref="PlatformNotSupportedException"/>.
		/// </summary>
		/// <param name="fullName">The full name of the missing platform member.</param>
		/// <param name="member">The member to verify.</param>
		/// <param name="message">The additional message to be displayed in case of <see cref="PlatformNotSupportedException"/>.</param>
		/// <exception cref="PlatformNotSupportedException">A member is not supported on the current platform.</exception>
		private static void VerifyPlatformMember(string fullName, MemberInfo member, string message = null)
		{
			if (member == null)
			{
				// The optional message is appended after a space only when one is given.
				throw new PlatformNotSupportedException(string.Format(null, "Platform on which the code is executing is not supported for the requested " +
					"operation because it doesn't define member '{0}'.{1}", fullName, message != null ? " " + message : string.Empty));
			}
		}

		#endregion Private methods

		/// <summary>
		/// Gets the logical identities of this assembly.
		/// </summary>
		/// <param name="assembly">Assembly on which to perform the operation.</param>
		/// <returns>The AssemblyName this assembly signifies.</returns>
		public static AssemblyName GetNameSafe(this Assembly assembly)
		{
			// Builds the name from FullName instead of calling GetName, which needs file access to
			// the assembly.
			return new AssemblyName(assembly.FullName);
		}

		/// <summary>
		/// Gets an array of types defined in the assembly without raising an exception.
		/// </summary>
		/// <param name="assembly">Assembly on which to perform the operation.</param>
		/// <returns>A collection of types defined in this assembly.</returns>
		public static Type[] GetTypesSafe(this Assembly assembly)
		{
			try
			{
				return assembly.GetTypes();
			}
			catch (ReflectionTypeLoadException e)
			{
				// When some types fail to load, the types that did load are returned; nulls and
				// types whose namespace cannot be read are dropped.
				return e.Types.Where(t => t != null && CanGetNamespace(t)).ToArray();
			}
		}

		/// <summary>
		/// Determines whether the namespace of the given type can be obtained without a missing assembly or type load error.
		/// </summary>
		/// <param name="type">The type whose namespace is obtained.</param>
		/// <returns><c>true</c> if the type's namespace can be obtained; <c>false</c> otherwise.</returns>
		private static bool CanGetNamespace(Type type)
		{
			try 
			{
				string ns = type.Namespace;
				// The length check cannot fail; it exists only so that reading Namespace is not
				// discarded and any load error is raised inside the try block.
				return ns == null || ns.Length >= 0;
			}
			catch (Exception e) when (e is FileNotFoundException || e is TypeLoadException) 
			{
				return false;
			}
		}
	}
}
