<%@ WebService Class="TransactionDemoWebService.SalesComponentWEB" %>
