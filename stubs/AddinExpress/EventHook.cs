// Part of the Add-in Express stand-in: subscribes to the Outlook stand-in's plain .NET events by name,
// whatever their delegate types, the way the add-in framework sinks Outlook's COM events.
using System;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;

namespace AddinExpress.MSO
{
    internal static class EventHook
    {
        /// <summary>Hooks handler to the named event of source; the handler gets the event's arguments and may
        /// change those passed by reference (Cancel). Returns the unhook action, or null when there is no such event.</summary>
        public static Action Hook(object source, string name, Action<object[]> handler)
        {
            if (source == null) return null;
            var type = source.GetType();
            var ev = type.GetEvent(name) ?? type.GetInterfaces().Select(i => i.GetEvent(name)).FirstOrDefault(e => e != null);
            if (ev == null) return null;
            var ps = ev.EventHandlerType.GetMethod("Invoke").GetParameters()
                .Select(p => Expression.Parameter(p.ParameterType, p.Name)).ToArray();
            var args = Expression.Variable(typeof(object[]), "args");
            var body = new System.Collections.Generic.List<Expression>
            {
                Expression.Assign(args, Expression.NewArrayInit(typeof(object), ps.Select(p => (Expression)Expression.Convert(p, typeof(object))))),
                Expression.Invoke(Expression.Constant(handler), args)
            };
            for (int i = 0; i < ps.Length; i++)
                if (ps[i].IsByRef)
                    body.Add(Expression.Assign(ps[i], Expression.Convert(Expression.ArrayIndex(args, Expression.Constant(i)), ps[i].Type)));
            body.Add(Expression.Empty());
            var d = Expression.Lambda(ev.EventHandlerType, Expression.Block(new[] { args }, body), ps).Compile();
            ev.AddEventHandler(source, d);
            return () => ev.RemoveEventHandler(source, d);
        }

        /// <summary>Reads a property of an Outlook object late-bound, or null when it has none or it fails.</summary>
        public static object Get(object source, string name)
        {
            try { return source?.GetType().GetProperty(name, BindingFlags.Public | BindingFlags.Instance)?.GetValue(source); }
            catch (Exception) { return null; }
        }
    }
}
