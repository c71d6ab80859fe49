/*
 * Makes copies of object graphs by reflection, in two variants: DeepClone copies fields and then
 * writable properties, while Clone copies fields only but also rebuilds IList and IDictionary
 * contents. Both recurse through the graph with a reference-identity map from each source object
 * to its copy, so a shared reference is copied once and a cycle ends at the copy already made.
 * Guid values reached by the walk get fresh values, and images are cloned by DeepClone but become
 * null under Clone.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic.CompilerServices;

namespace PartNester4
{
	public static class modDeepClone
	{
		/// <summary>
		/// Each call starts an empty identity map, so nothing is shared between two separate clone
		/// calls.
		/// </summary>
		public static T DeepClone<T>(T source)
		{
			var visited = new Dictionary<object, object>(new ReferenceEqualityComparer());
			return (T)DeepCloneObject(source, visited);
		}

		/// <summary>
		/// Returns the copy of source; visited is filled as objects are copied and is read before
		/// any new copy is made.
		/// </summary>
		private static object DeepCloneObject(object source, Dictionary<object, object> visited)
		{
			if (source is null)
				return null;

			var type = source.GetType();

			// A Guid is never copied: the clone gets a new one, so two fields that held the same
			// Guid end up with different values.
			if (type == typeof(Guid))
				return Guid.NewGuid();

			if (type.IsGenericType && type.GetGenericTypeDefinition() == typeof(Nullable<>))
			{
				var underlying = Nullable.GetUnderlyingType(type);
				if (underlying == typeof(Guid))
				{
					var hasValue = type.GetProperty("HasValue");
					bool hv = Conversions.ToBoolean(hasValue.GetValue(RuntimeHelpers.GetObjectValue(source), null));
					if (hv)
						return Activator.CreateInstance(type, Guid.NewGuid());
					else
						return null;
				}
			}

			// Every value type, struct or primitive, is returned as its boxed value, so references
			// or Guids held inside a struct are not cloned.
			if (type.IsValueType || type == typeof(string))
				return source;

			// Images are duplicated through Image.Clone and are not entered in the map, so an
			// image referenced twice is cloned twice.
			if (typeof(System.Drawing.Image).IsAssignableFrom(type))
			{
				var img = (System.Drawing.Image)source;
				return (System.Drawing.Image)img.Clone();
			}

			object existing = null;
			if (visited.TryGetValue(RuntimeHelpers.GetObjectValue(source), out existing))
				return existing;

			if (type.IsArray)
			{
				var array = (Array)source;
				var elementType = type.GetElementType();
				var clonedArray = Array.CreateInstance(elementType, array.Length);
				// The copy is registered before its elements are cloned, so an element that refers
				// back to this array gets the new array. For example, an object[] whose slot 0
				// holds itself clones to an array whose slot 0 holds the clone.
				visited[RuntimeHelpers.GetObjectValue(source)] = clonedArray;

				int lastIndex = array.Length - 1;
				for (int i = 0; i <= lastIndex; i++)
				{
					clonedArray.SetValue(RuntimeHelpers.GetObjectValue(DeepCloneObject(RuntimeHelpers.GetObjectValue(array.GetValue(i)), visited)), i);
				}
				return clonedArray;
			}

			// Only List<T> is copied item by item here; other collections fall through to the
			// field copy below.
			if (type.IsGenericType && type.GetGenericTypeDefinition() == typeof(System.Collections.Generic.List<>))
			{
				object clonedList = RuntimeHelpers.GetObjectValue(Activator.CreateInstance(type));
				visited[RuntimeHelpers.GetObjectValue(source)] = RuntimeHelpers.GetObjectValue(clonedList);
				var addMethod = type.GetMethod("Add");
				foreach (var item in (IEnumerable)source)
				{
					var itemClone = RuntimeHelpers.GetObjectValue(item);
					addMethod.Invoke(RuntimeHelpers.GetObjectValue(clonedList), new object[] { DeepCloneObject(RuntimeHelpers.GetObjectValue(itemClone), visited) });
				}
				return clonedList;
			}

			// The type needs a parameterless constructor, otherwise CreateInstance throws and the
			// whole clone fails. Registering the instance before its fields are filled is what
			// stops cycles from recursing forever.
			object instance = RuntimeHelpers.GetObjectValue(Activator.CreateInstance(type));
			visited[RuntimeHelpers.GetObjectValue(source)] = RuntimeHelpers.GetObjectValue(instance);

			var fields = type.GetFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic);
			foreach (var fieldInfo in fields)
			{
				object fieldValue = RuntimeHelpers.GetObjectValue(fieldInfo.GetValue(RuntimeHelpers.GetObjectValue(source)));
				object clonedFieldValue = RuntimeHelpers.GetObjectValue(DeepCloneObject(RuntimeHelpers.GetObjectValue(fieldValue), visited));
				// A field that cannot be set is skipped silently and keeps whatever the
				// constructor gave it.
				try
				{
					fieldInfo.SetValue(RuntimeHelpers.GetObjectValue(instance), RuntimeHelpers.GetObjectValue(clonedFieldValue));
				}
				catch (Exception ex)
				{
					ProjectData.SetProjectError(ex);
					ProjectData.ClearProjectError();
				}
			}

			// Properties are cloned and assigned after the fields, so setters run on the clone and
			// may overwrite or adjust values the field pass already set.
			var properties = type.GetProperties(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic);
			foreach (var propertyInfo in properties)
			{
				// Read-only, write-only and indexed properties are skipped because they cannot be
				// copied as a single get and set.
				if (!propertyInfo.CanRead || !propertyInfo.CanWrite || propertyInfo.GetIndexParameters().Length > 0)
					continue;

				try
				{
					var propertyValue = RuntimeHelpers.GetObjectValue(propertyInfo.GetValue(RuntimeHelpers.GetObjectValue(source), null));
					var clonedPropertyValue = RuntimeHelpers.GetObjectValue(DeepCloneObject(RuntimeHelpers.GetObjectValue(propertyValue), visited));
					propertyInfo.SetValue(RuntimeHelpers.GetObjectValue(instance), RuntimeHelpers.GetObjectValue(clonedPropertyValue), null);
				}
				catch (Exception ex2)
				{
					ProjectData.SetProjectError(ex2);
					ProjectData.ClearProjectError();
				}
			}

			return instance;
		}

		/// <summary>
		/// Same entry shape as DeepClone, but uses CloneObject, whose rules for structs,
		/// collections and images differ.
		/// </summary>
		public static T Clone<T>(T source)
		{
			var visited = new Dictionary<object, object>(new ReferenceEqualityComparer());
			return Conversions.ToGenericParameter<T>(CloneObject(source, visited));
		}

		private static object CloneObject(object source, Dictionary<object, object> visited)
		{
			if (source is null)
				return null;

			var type = source.GetType();

			if (type == typeof(Guid))
				return Guid.NewGuid();

			if (type.IsGenericType && type.GetGenericTypeDefinition() == typeof(Nullable<>))
			{
				var underlying = Nullable.GetUnderlyingType(type);
				if (underlying == typeof(Guid))
				{
					var hasValue = type.GetProperty("HasValue");
					bool hv = Conversions.ToBoolean(hasValue.GetValue(RuntimeHelpers.GetObjectValue(source), null));
					if (hv)
						return Activator.CreateInstance(type, Guid.NewGuid());
					else
						return null;
				}
			}

			// Only these value types are kept as they are; any other struct falls through and is
			// rebuilt field by field.
			if (type.IsPrimitive || type.IsEnum || type == typeof(string) || type == typeof(decimal) || type == typeof(DateTime) || type == typeof(TimeSpan))
				return source;

			// Boxed value types get a new box on each read, so looking them up by reference would
			// never match; only reference types use the map.
			if (!type.IsValueType)
			{
				object existing;
				if (visited.TryGetValue(RuntimeHelpers.GetObjectValue(source), out existing))
					return existing;
			}

			// Images are not copied at all; the clone holds null wherever the source held an
			// image.
			if (typeof(System.Drawing.Image).IsAssignableFrom(type))
				return null;

			if (type.IsArray)
			{
				var arrayObj = (Array)source;
				var elementType = type.GetElementType();
				var clonedArray = Array.CreateInstance(elementType, arrayObj.Length);

				if (!type.IsValueType)
				{
					visited[RuntimeHelpers.GetObjectValue(source)] = clonedArray;
				}

				int lastIndex = arrayObj.Length - 1;
				for (int i = 0; i <= lastIndex; i++)
				{
					clonedArray.SetValue(RuntimeHelpers.GetObjectValue(CloneObject(RuntimeHelpers.GetObjectValue(arrayObj.GetValue(i)), visited)), i);
				}
				return clonedArray;
			}

			// Any IList that is not an array is rebuilt through its parameterless constructor, and
			// items are added in enumeration order.
			if (typeof(System.Collections.IList).IsAssignableFrom(type))
			{
				var list = (IList)source;
				var clonedList = (IList)Activator.CreateInstance(type);
				if (!type.IsValueType)
				{
					visited[RuntimeHelpers.GetObjectValue(source)] = clonedList;
				}
				foreach (var item in list)
				{
					var itemClone = RuntimeHelpers.GetObjectValue(item);
					clonedList.Add(RuntimeHelpers.GetObjectValue(CloneObject(RuntimeHelpers.GetObjectValue(itemClone), visited)));
				}
				return clonedList;
			}

			// Keys are cloned as well as values, so a Guid key gets a new Guid in the copied
			// dictionary.
			if (typeof(System.Collections.IDictionary).IsAssignableFrom(type))
			{
				var dict = (IDictionary)source;
				var clonedDict = (IDictionary)Activator.CreateInstance(type);
				if (!type.IsValueType)
				{
					visited[RuntimeHelpers.GetObjectValue(source)] = clonedDict;
				}
				foreach (var key in dict.Keys)
				{
					object keyClone = RuntimeHelpers.GetObjectValue(CloneObject(RuntimeHelpers.GetObjectValue(key), visited));
					object valueClone = RuntimeHelpers.GetObjectValue(CloneObject(RuntimeHelpers.GetObjectValue(dict[RuntimeHelpers.GetObjectValue(key)]), visited));
					clonedDict.Add(RuntimeHelpers.GetObjectValue(keyClone), RuntimeHelpers.GetObjectValue(valueClone));
				}
				return clonedDict;
			}

			// Unlike DeepClone, only fields are copied here and no property setters run.
			object instance = RuntimeHelpers.GetObjectValue(Activator.CreateInstance(type));
			if (!type.IsValueType)
			{
				visited[RuntimeHelpers.GetObjectValue(source)] = RuntimeHelpers.GetObjectValue(instance);
			}

			var bindingFlags = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;
			var fields = type.GetFields(bindingFlags);
			foreach (var fieldInfo in fields)
			{
				// This field is cleared in the clone instead of being copied.
				if (fieldInfo.Name == "_lblImage")
				{
					try
					{
						fieldInfo.SetValue(RuntimeHelpers.GetObjectValue(instance), null);
					}
					catch (Exception ex)
					{
						ProjectData.SetProjectError(ex);
						ProjectData.ClearProjectError();
					}
					continue;
				}

				object fieldValue = RuntimeHelpers.GetObjectValue(fieldInfo.GetValue(RuntimeHelpers.GetObjectValue(source)));
				object clonedFieldValue = RuntimeHelpers.GetObjectValue(CloneObject(RuntimeHelpers.GetObjectValue(fieldValue), visited));
				// A field whose set throws keeps its default value, and the error is discarded.
				try
				{
					fieldInfo.SetValue(RuntimeHelpers.GetObjectValue(instance), RuntimeHelpers.GetObjectValue(clonedFieldValue));
				}
				catch (Exception ex2)
				{
					ProjectData.SetProjectError(ex2);
					ProjectData.ClearProjectError();
				}
			}

			return instance;
		}

		/// <summary>
		/// Compares by object identity, so two distinct objects that are equal by value still get
		/// separate copies.
		/// </summary>
		private sealed class ReferenceEqualityComparer : IEqualityComparer<object>
		{
			public new bool Equals(object x, object y)
			{
				return ReferenceEquals(RuntimeHelpers.GetObjectValue(x), RuntimeHelpers.GetObjectValue(y));
			}

			public int GetHashCode(object obj)
			{
				// RuntimeHelpers.GetHashCode ignores any overridden GetHashCode, which keeps
				// hashing consistent with the ReferenceEquals test above.
				return RuntimeHelpers.GetHashCode(RuntimeHelpers.GetObjectValue(obj));
			}
		}
	}

}
