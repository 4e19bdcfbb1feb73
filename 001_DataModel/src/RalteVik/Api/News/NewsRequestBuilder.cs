using DataModel.RalteVik.Models;
using Microsoft.Kiota.Abstractions;
using System;
using System.Collections.Generic;
using Microsoft.Kiota.Abstractions.Extensions;
using System.Threading;
using System.Threading.Tasks;

namespace DataModel.RalteVik.Api.News
{
    /// <summary>
    /// Builds and executes requests for operations under \api\News
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCode("Kiota", "1.0.0")]
    public class NewsRequestBuilder : BaseRequestBuilder
    {
        /// <summary>Instantiates a new <see cref="global::DataModel.RalteVik.Api.News.NewsRequestBuilder"/> and sets the default values.</summary>
        /// <param name="pathParameters">Path parameters for the request</param>
        /// <param name="requestAdapter">The request adapter to use to execute the requests.</param>
        public NewsRequestBuilder(Dictionary<string, object> pathParameters, IRequestAdapter requestAdapter) : base(requestAdapter, "{+baseurl}/api/News", pathParameters)
        {
        }

        /// <returns>A List&lt;global::DataModel.RalteVik.Models.NewsItemViewModel&gt;</returns>
        /// <param name="requestConfiguration">Configuration for the request such as headers, query parameters, and middleware options.</param>
        /// <param name="cancellationToken">Cancellation token to use when cancelling requests</param>
        public async Task<List<global::DataModel.RalteVik.Models.NewsItemViewModel>?> GetAsync(Action<RequestConfiguration<DefaultQueryParameters>>? requestConfiguration = default, CancellationToken cancellationToken = default)
        {
            var requestInfo = new RequestInformation(Method.GET, UrlTemplate, PathParameters);
            requestInfo.Configure(requestConfiguration);
            requestInfo.Headers.TryAdd("Accept", "application/json");
            var collectionResult = await RequestAdapter.SendCollectionAsync<global::DataModel.RalteVik.Models.NewsItemViewModel>(requestInfo, global::DataModel.RalteVik.Models.NewsItemViewModel.CreateFromDiscriminatorValue, default, cancellationToken).ConfigureAwait(false);
            return collectionResult?.AsList();
        }
    }
}
