' Lets the tests reach where a day is drawn, to click it as a user would.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("MPKCalendar.Tests")>
