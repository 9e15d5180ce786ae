namespace TorlaLia.SyncNavigator.ThirdPartyLib.ThirdPartyQuery {
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(ConfigurationName="ThirdPartyQuery.IThirdPartyQuery")]
    public interface IThirdPartyQuery {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IThirdPartyQuery/Test", ReplyAction="http://tempuri.org/IThirdPartyQuery/TestResponse")]
        int Test();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IThirdPartyQuery/Connect", ReplyAction="http://tempuri.org/IThirdPartyQuery/ConnectResponse")]
        int Connect(string validID, string validPwd, string messageVersion);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IThirdPartyQuery/DBSYNC_FindUIDByName", ReplyAction="http://tempuri.org/IThirdPartyQuery/DBSYNC_FindUIDByNameResponse")]
        long DBSYNC_FindUIDByName(string validID, string validPwd, string projectName);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IThirdPartyQuery/DBSYNC_FindUIDByGUID", ReplyAction="http://tempuri.org/IThirdPartyQuery/DBSYNC_FindUIDByGUIDResponse")]
        long DBSYNC_FindUIDByGUID(string validID, string validPwd, string guid);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IThirdPartyQuery/DBSYNC_IsProjectRunning", ReplyAction="http://tempuri.org/IThirdPartyQuery/DBSYNC_IsProjectRunningResponse")]
        bool DBSYNC_IsProjectRunning(string validID, string validPwd, long uid);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IThirdPartyQuery/DBSYNC_StartProject", ReplyAction="http://tempuri.org/IThirdPartyQuery/DBSYNC_StartProjectResponse")]
        int DBSYNC_StartProject(string validID, string validPwd, long uid);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IThirdPartyQuery/DBSYNC_StopProject", ReplyAction="http://tempuri.org/IThirdPartyQuery/DBSYNC_StopProjectResponse")]
        int DBSYNC_StopProject(string validID, string validPwd, long uid);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IThirdPartyQuery/DBSYNC_SetProjectEnabled", ReplyAction="http://tempuri.org/IThirdPartyQuery/DBSYNC_SetProjectEnabledResponse")]
        bool DBSYNC_SetProjectEnabled(string validID, string validPwd, long uid, int enable);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IThirdPartyQuery/DBSYNC_GetProjectProgress", ReplyAction="http://tempuri.org/IThirdPartyQuery/DBSYNC_GetProjectProgressResponse")]
        float DBSYNC_GetProjectProgress(string validID, string validPwd, long uid);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IThirdPartyQuery/DBSYNC_GetProjectState", ReplyAction="http://tempuri.org/IThirdPartyQuery/DBSYNC_GetProjectStateResponse")]
        int DBSYNC_GetProjectState(string validID, string validPwd, long uid);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IThirdPartyQuery/DBSYNC_GetProjectMessage", ReplyAction="http://tempuri.org/IThirdPartyQuery/DBSYNC_GetProjectMessageResponse")]
        string DBSYNC_GetProjectMessage(string validID, string validPwd, long uid);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IThirdPartyQuery/DBSYNC_ParseDBLogMessage", ReplyAction="http://tempuri.org/IThirdPartyQuery/DBSYNC_ParseDBLogMessageResponse")]
        string DBSYNC_ParseDBLogMessage(string validID, string validPwd, long code, string args);
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class ThirdPartyQueryClient : System.ServiceModel.ClientBase<IThirdPartyQuery>, IThirdPartyQuery {
        
        public ThirdPartyQueryClient() {
        }
        
        public ThirdPartyQueryClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public ThirdPartyQueryClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public ThirdPartyQueryClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public ThirdPartyQueryClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        public int Test() {
            return base.Channel.Test();
        }
        
        public int Connect(string validID, string validPwd, string messageVersion) {
            return base.Channel.Connect(validID, validPwd, messageVersion);
        }
        
        public long DBSYNC_FindUIDByName(string validID, string validPwd, string projectName) {
            return base.Channel.DBSYNC_FindUIDByName(validID, validPwd, projectName);
        }
        
        public long DBSYNC_FindUIDByGUID(string validID, string validPwd, string guid) {
            return base.Channel.DBSYNC_FindUIDByGUID(validID, validPwd, guid);
        }
        
        public bool DBSYNC_IsProjectRunning(string validID, string validPwd, long uid) {
            return base.Channel.DBSYNC_IsProjectRunning(validID, validPwd, uid);
        }
        
        public int DBSYNC_StartProject(string validID, string validPwd, long uid) {
            return base.Channel.DBSYNC_StartProject(validID, validPwd, uid);
        }
        
        public int DBSYNC_StopProject(string validID, string validPwd, long uid) {
            return base.Channel.DBSYNC_StopProject(validID, validPwd, uid);
        }
        
        public bool DBSYNC_SetProjectEnabled(string validID, string validPwd, long uid, int enable) {
            return base.Channel.DBSYNC_SetProjectEnabled(validID, validPwd, uid, enable);
        }
        
        public float DBSYNC_GetProjectProgress(string validID, string validPwd, long uid) {
            return base.Channel.DBSYNC_GetProjectProgress(validID, validPwd, uid);
        }
        
        public int DBSYNC_GetProjectState(string validID, string validPwd, long uid) {
            return base.Channel.DBSYNC_GetProjectState(validID, validPwd, uid);
        }
        
        public string DBSYNC_GetProjectMessage(string validID, string validPwd, long uid) {
            return base.Channel.DBSYNC_GetProjectMessage(validID, validPwd, uid);
        }
        
        public string DBSYNC_ParseDBLogMessage(string validID, string validPwd, long code, string args) {
            return base.Channel.DBSYNC_ParseDBLogMessage(validID, validPwd, code, args);
        }
    }
}
