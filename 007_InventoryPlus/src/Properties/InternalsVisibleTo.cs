// Lets the tests (tests/InventoryPlus.Tests) reach the program's internal classes (the database helper, the services' routers).
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("InventoryPlus.Tests")]
