<%@ WebHandler Class="EnderecosHandler" %>
