/*
 * Turns any exception thrown further down the request pipeline into a JSON error response.
 * InvokeAsync awaits the next delegate and, on failure, logs the exception and hands it to
 * HandleExceptionAsync. That method sets the content type and a status code from GetStatusCode,
 * builds the body with GetErrorResponse using that same code, and writes its JSON text. Both
 * lookups match the exception's simple type name, so a derived type falls to the default branch.
 */
using ralrero.client.Exceptions;
using ralrero.cammanager.Models.Errors;
using FluentValidation;
using Microsoft.Extensions.Logging;

namespace ralrero.cammanager.Middleware
{
    public class ExceptionMiddleware
    {
        private readonly ILogger<ExceptionMiddleware> _logger;
        private readonly RequestDelegate _next;
        public ExceptionMiddleware(ILogger<ExceptionMiddleware> logger, RequestDelegate next)
        {
            _logger = logger;
            _next = next;
        }

        public async Task InvokeAsync(HttpContext context)
        {
            try
            {
                // An exception from later middleware or the endpoint lands in the catch below, and
                // none is rethrown, so the client gets the written error body.
                await _next(context);
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, ex.Message);
                await HandleExceptionAsync(context, ex);
            }
        }

        private async Task HandleExceptionAsync(HttpContext context, Exception ex)
        {
            // The content type and status are set before WriteAsync because headers go out once
            // the body starts.
            context.Response.ContentType = "application/json";
            context.Response.StatusCode = GetStatusCode(ex);

            ErrorDetailsDTO errorResponse = GetErrorResponse(ex, context.Response.StatusCode);
            await context.Response.WriteAsync(errorResponse.ToString());
        }

        private int GetStatusCode(Exception ex)
        {
            // This keeps the text after the last dot, so
            // ralrero.client.Exceptions.ralreRoException becomes ralreRoException, and matching is
            // by that name rather than by inheritance.
            string exceptionName = ex.GetType().ToString().Split(".").Last();

            switch (exceptionName)
            {
                case nameof(ralreRoMissingCredentialException):
                case nameof(ralreRoInvalidAccessTokenException):
                    return StatusCodes.Status401Unauthorized;
                case nameof(ralreRoRealTimeNotConnectedException):
                    return StatusCodes.Status409Conflict;
                // Only the exact type ralreRoException reaches this cast; its own StatusCode is
                // passed through unchanged.
                case nameof(ralreRoException):
                    var exception = (ralreRoException)ex;
                    return (int)exception.StatusCode;
                default:
                    // Any other type, ValidationException included, gets 400.
                    return StatusCodes.Status400BadRequest;
            }
        }

        private ErrorDetailsDTO GetErrorResponse(Exception ex, int statusCode)
        {
            string exceptionName = ex.GetType().ToString().Split(".").Last();

            switch (exceptionName)
            {
                case nameof(ralreRoException):
                    var exception = (ralreRoException)ex;
                    return new ErrorDetailsDTO(statusCode, exception.Message, $"RequestUrl: {exception.RequestUri}");
                case nameof(ralreRoRealTimeNotConnectedException):
                    return new ErrorDetailsDTO(statusCode, ex.Message, string.Empty);
                case nameof(ValidationException):
                    var exceptionValidation = (ValidationException)ex;
                    return new ErrorDetailsDTO(statusCode, exceptionValidation.Message, string.Empty);
                default:
                    // Unlisted types get a null Details, where the two branches above use an empty
                    // string.
                    return new ErrorDetailsDTO(statusCode, ex.Message, null);
            }
        }
    }
}
