// Stand-in for Google.Apis.Gmail.v1, the Gmail API client library (NuGet does not serve it here).
// Only the members that 004_ZenmeMex's GmailUploader calls: the service, users.getProfile and
// users.drafts.create. The requests are made by the served Google.Apis library (BaseClientService,
// ClientServiceRequest) on the Gmail REST paths under the service's BaseUri.
using System.Collections.Generic;
using Google.Apis.Discovery;
using Google.Apis.Gmail.v1.Data;
using Google.Apis.Services;
using Google.Apis.Util;
using Newtonsoft.Json;

namespace Google.Apis.Gmail.v1
{
    public class GmailService : BaseClientService
    {
        public GmailService(Initializer initializer) : base(initializer)
        {
            Users = new UsersResource(this);
        }

        public override string Name => "gmail";
        public override string BaseUri => BaseUriOverride ?? "https://gmail.googleapis.com/";
        public override string BasePath => "";
        public override IList<string> Features => new string[0];

        public virtual UsersResource Users { get; }

        /// <summary>
        /// Only the compose scope is defined here. The library's Scope class also holds Gmail's
        /// other scopes, such as read-only, send and modify.
        /// </summary>
        public class Scope
        {
            /// <summary>Manage drafts and send emails.</summary>
            public const string GmailCompose = "https://www.googleapis.com/auth/gmail.compose";
        }
    }

    public class UsersResource
    {
        private readonly IClientService service;

        public UsersResource(IClientService service)
        {
            this.service = service;
            Drafts = new DraftsResource(service);
        }

        public virtual DraftsResource Drafts { get; }

        public virtual GetProfileRequest GetProfile(string userId) => new GetProfileRequest(service, userId);

        public class GetProfileRequest : GmailBaseServiceRequest<Profile>
        {
            public GetProfileRequest(IClientService service, string userId) : base(service, userId) { }
            public override string MethodName => "getProfile";
            public override string HttpMethod => "GET";
            public override string RestPath => "gmail/v1/users/{userId}/profile";
        }

        public class DraftsResource
        {
            private readonly IClientService service;

            public DraftsResource(IClientService service) { this.service = service; }

            public virtual CreateRequest Create(Draft body, string userId) => new CreateRequest(service, body, userId);

            public class CreateRequest : GmailBaseServiceRequest<Draft>
            {
                private readonly Draft body;

                public CreateRequest(IClientService service, Draft body, string userId) : base(service, userId)
                {
                    this.body = body;
                }

                public override string MethodName => "create";
                public override string HttpMethod => "POST";
                public override string RestPath => "gmail/v1/users/{userId}/drafts";
                protected override object GetBody() => body;
            }
        }
    }

    /// <summary>A request on users/{userId}: the user's address, or "me" for the signed-in user.</summary>
    public abstract class GmailBaseServiceRequest<TResponse> : Requests.ClientServiceRequest<TResponse>
    {
        protected GmailBaseServiceRequest(IClientService service, string userId) : base(service)
        {
            UserId = userId;
            InitParameters();
        }

        [RequestParameter("userId", RequestParameterType.Path)]
        public virtual string UserId { get; private set; }

        protected override void InitParameters()
        {
            base.InitParameters();
            RequestParameters.Add("userId", new Parameter { Name = "userId", IsRequired = true, ParameterType = "path" });
        }
    }
}

namespace Google.Apis.Gmail.v1.Data
{
    /// <summary>
    /// The library's Profile also has MessagesTotal, ThreadsTotal and HistoryId, so those fields of
    /// a reply are dropped when it is read into this class.
    /// </summary>
    public class Profile
    {
        [JsonProperty("emailAddress")]
        public virtual string EmailAddress { get; set; }
    }

    /// <summary>
    /// The library's Draft also has an Id, so the draft id in the create reply is not kept here.
    /// Message likewise has only Id and Raw.
    /// </summary>
    public class Draft
    {
        [JsonProperty("message")]
        public virtual Message Message { get; set; }
    }

    public class Message
    {
        [JsonProperty("id")]
        public virtual string Id { get; set; }

        /// <summary>The whole RFC 2822 message, base64url encoded.</summary>
        [JsonProperty("raw")]
        public virtual string Raw { get; set; }
    }
}
